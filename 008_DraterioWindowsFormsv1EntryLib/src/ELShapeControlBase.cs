/*
 * A panel-like control whose outline comes from its border style. It hides the standard BackColor,
 * BackgroundImage, text and font properties from the designer, and sends BackColor and
 * BackgroundImage writes into its own PaintStyle and BackgroundImageStyle objects. Each paint
 * rebuilds a GraphicsPath for the whole client area from the border style. It then fills the
 * background along that path in the Office2007, Office2003 or plain manner, draws the background
 * image clipped to the path, and draws the border. The path kept from the last paint is also the
 * hit area: it picks the cursor on mouse move and decides whether Click and DoubleClick are
 * raised.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;
using BorderStyle = Draterio.Windows.Forms.v1.Common.BorderStyle;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    /// <summary>
    /// Hidden from the designer toolbox; the shape, fill and hit testing below are shared with
    /// derived controls.
    /// </summary>
    [ToolboxItem(false)]	
    public class ELShapeControlBase : KControlBase
	{
		#region Private & Protected Attributes

		private System.ComponentModel.Container components = null;
		
		/// <summary>
		/// Supplies the outline path, the inner rectangle and the border drawing, so it shapes both
		/// the painting and the hit area.
		/// </summary>
		protected BorderStyle PBorderStyle = new BorderStyle();
		/// <summary>
		/// Receives writes to BackColor as its solid color.
		/// </summary>
		protected PaintStyle PBackgroundStyle = new PaintStyle();
		protected BackgroundImageStyle PBackgroundImageStyle = new BackgroundImageStyle();
		/// <summary>
		/// POffice2003Scheme and POffice2007Scheme are used only while PVisualStyle names the
		/// matching style.
		/// </summary>
		protected Office2003Schemes POffice2003Scheme = Office2003Schemes.Default;
        protected Office2007Schemes POffice2007Scheme = Office2007Schemes.Blue;
        protected ControlVisualStyles PVisualStyle = ControlVisualStyles.Office2007;
        /// <summary>
        /// Shown only while the pointer is inside the path; outside it the cursor saved on mouse
        /// enter is put back.
        /// </summary>
        protected Cursor PCursor = Cursors.Default;

        /// <summary>
        /// Replaced on every paint, so hit tests use the shape from the last paint. It is null
        /// after Dispose, and CheckPointInPath then returns false.
        /// </summary>
        private GraphicsPath MyGraphicsPath = new GraphicsPath();
        /// <summary>
        /// Last mouse-move position in client coordinates. Click events carry no position, so
        /// OnClick and OnDoubleClick test this point. It stays (0,0) until the first move.
        /// </summary>
        private Point MyCursorPosition = Point.Empty;
        private Cursor MyOldCursor = Cursors.Default;
        /// <summary>
        /// Recomputed in each OnPaint from the border style, for derived classes to lay out
        /// content.
        /// </summary>
        protected Rectangle MyContainerInnerRectangle = Rectangle.Empty;
        /// <summary>
        /// Derived classes can set this to false to skip the background image pass in OnPaint.
        /// </summary>
        protected bool ShouldDrawContainerBackgroundImage = true;

        #endregion

        public ELShapeControlBase()
		{
			InitializeComponent();
			
			// Links each style object to this control before any property can replace it.
			PBackgroundStyle.Parent = this;
			PBorderStyle.Parent = this;
			PBackgroundImageStyle.Parent = this;
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
                // The path is set to null as well as disposed, so later hit tests return false.
                if (MyGraphicsPath != null)
                {
                    MyGraphicsPath.Dispose();
                    MyGraphicsPath = null;
                }
                if (components != null)
                {
                    components.Dispose();
                }
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();

        }
		#endregion


        #region Public Properties

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override ImageLayout BackgroundImageLayout
        {
            get
            {
                return base.BackgroundImageLayout;
            }
            set
            {
                base.BackgroundImageLayout = value;
            }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override RightToLeft RightToLeft
        {
            get
            {
                return base.RightToLeft;
            }
            set
            {
                base.RightToLeft = value;
        }
        }

        /// <summary>
        /// Reads always give Transparent. Writes go to the background style's solid color, which
        /// OnPaint draws inside the shape, while the base color is kept transparent.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public override Color BackColor
        {
            get
            {
                return Color.Transparent;
            }
            set
            {
                PBackgroundStyle.SolidColor = value;
                base.BackColor = Color.Transparent;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public override string Text
        {
            get
            {
                return base.Text;
            }
            set
            {
                base.Text = value;
            }
        }

        /// <summary>
        /// Reads return null, so the base class never draws the image itself. Writes go to
        /// BackgroundImageStyle, which OnPaint draws clipped to the shape.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public override Image BackgroundImage
        {
            get
            {
                return null;
            }
            set
            {
                PBackgroundImageStyle.Image = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public override Font Font
        {
            get
            {
                return base.Font;
            }
            set
            {
                base.Font = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public override Color ForeColor
        {
            get
            {
                return base.ForeColor;
            }
            set
            {
                base.ForeColor = value;
            }
        }

        /// <summary>
        /// Stores the chosen cursor and applies it at once; OnMouseMove then switches base.Cursor
        /// between it and the saved cursor.
        /// </summary>
        [Browsable(true)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public Cursor Cursor            
        {
            get
            {
                return PCursor;
            }
            set
            {
                PCursor = value;
                base.Cursor = value;
            }
        }

        [Category("Appearance")]
		[Description("Indicates the BackgroundStyle of the control.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PaintStyle BackgroundStyle
		{
			get 
			{
				return PBackgroundStyle;
			}
			set 
			{
				// The replacement object is linked to this control before the immediate repaint.
				PBackgroundStyle = value;
				PBackgroundStyle.Parent = this;
                Refresh();
			}
		}
		/// <summary>
		/// Lets the designer serialize the style only when it differs from its defaults; the same
		/// holds for the other ShouldSerialize methods.
		/// </summary>
		public bool ShouldSerializeBackgroundStyle()
		{
			return !PBackgroundStyle.IsDefault;
		}



		[Description("Indicates the BorderStyle of the control.")]
		[Category("Appearance")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public BorderStyle BorderStyle
		{
			get
			{
				return PBorderStyle;
			}
			set
			{
				PBorderStyle = value;
				PBorderStyle.Parent = this;
                Refresh();
            }
		}
		public bool ShouldSerializeBorderStyle()
		{
			return !PBorderStyle.IsDefault;
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Indicates the BackgroundImageStyle of the control.")]
		[Category("Appearance")]
		public BackgroundImageStyle BackgroundImageStyle
		{
			get 
			{
				return PBackgroundImageStyle;
			}
			set 
			{
				PBackgroundImageStyle = value;
				PBackgroundImageStyle.Parent = this;
                Refresh();
            }
		}
		
		public bool ShouldSerializeBackgroundImageStyle()
		{
			return !PBackgroundImageStyle.IsDefault;
		}

        [Category("Appearance")]
        [Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.")]
        [DefaultValue(Office2003Schemes.Default)]
        public Office2003Schemes Office2003Scheme
        {
            get
            {
                return POffice2003Scheme;
            }
            set
            {
                POffice2003Scheme = value;
                DoRefresh();
            }
        }

        [DefaultValue(Office2007Schemes.Blue)]
        [Category("Appearance")]
        [Description("Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007.")]
        public Office2007Schemes Office2007Scheme
        {
            get
            {
                return POffice2007Scheme;
            }
            set
            {
                POffice2007Scheme = value;
                DoRefresh();
            }
        }

        [DefaultValue(ControlVisualStyles.Office2007)]
        [Category("Appearance")]
        [Description("Indicates the VisualStyle of the Control.")]
		public ControlVisualStyles VisualStyle
		{
			get
			{
				return PVisualStyle;
			}
			set
			{
				PVisualStyle = value;
				DoRefresh();
			}
		}
		#endregion

		#region Handled Events

        /// <summary>
        /// Tests the point against the fill of the last painted path. For example, with a rounded
        /// top-left corner, (0,0) lies outside the curve and gives false.
        /// </summary>
        private bool CheckPointInPath(int MyX, int MyY)
        {
            if (MyGraphicsPath == null)
            {
                return false;
            }
            if (MyGraphicsPath.IsVisible(MyX, MyY) == true)
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        protected override void OnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);
            // The cursor to restore is taken from the parent when there is one, else from this
            // control's own current cursor.
            if (Parent != null)
            {
                MyOldCursor = Parent.Cursor;
            }
            else
            {
                MyOldCursor = base.Cursor;
            }
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);

            // Saved so that a later click can be tested at the point where the pointer last was.
            MyCursorPosition = new Point(e.X, e.Y);
            if (CheckPointInPath(e.X, e.Y) == true)
            {
                base.Cursor = PCursor;
            }
            else
            {
                base.Cursor = MyOldCursor;
            }
        }

        /// <summary>
        /// Swallows a click whose last pointer position lies outside the shape, such as in the
        /// cut-off area of a rounded corner. Clicks inside go on to base.OnClick as usual.
        /// </summary>
        protected override void OnClick(EventArgs e)
        {
            if (CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y) == false)
            {
                return;
            }
            base.OnClick(e);
        }
        protected override void OnDoubleClick(EventArgs e)
        {
            if (CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y) == false)
            {
                return;
            }
            base.OnDoubleClick(e);
        }

        

        protected override void OnPaintBackground(PaintEventArgs e)
		{
            // Base background painting runs only when the style paints nothing or any corner has a
            // shape, since then parts of the rectangle lie outside the filled path. With four
            // square corners and a painted style, the fill in OnPaint covers the control.
            if (PBackgroundStyle.PaintType == PaintTypes.None || PBorderStyle.BorderShape.BottomLeft != BorderShapes.None || PBorderStyle.BorderShape.BottomRight != BorderShapes.None || PBorderStyle.BorderShape.TopLeft != BorderShapes.None || PBorderStyle.BorderShape.TopRight != BorderShapes.None)
            {
                base.OnPaintBackground(e);
            }
		}

		protected override void OnPaint(PaintEventArgs e)
		{
            MyGraphicsPath.Reset();
            // The path spans the full control size, (0, 0, Width, Height), not an inset area.
            MyGraphicsPath = PBorderStyle.GetGraphicsPath(new Rectangle(0, 0, Width, Height));

			// Office2007 with painting on uses the scheme's panel background. Office2003 uses its
			// scheme. Any other case, including PaintType None, goes to PaintPath. The last
			// argument is true only for a Simple border type.
			if (PVisualStyle == ControlVisualStyles.Office2007 && PBackgroundStyle.PaintType != PaintTypes.None)
			{
                PBackgroundStyle.PaintOffice2007BackgroundPath(e.Graphics, new Rectangle(0, 0, Width, Height), MyGraphicsPath, POffice2007Scheme, Office2007BackgroundItem.Panel, ControlStates.Normal, (this.PBorderStyle.BorderType == BorderTypes.Simple));
            }
            else
            {
                if (PVisualStyle == ControlVisualStyles.Office2003 && PBackgroundStyle.PaintType != PaintTypes.None)
                {
                    PBackgroundStyle.PaintOffice2003Path(e.Graphics, new Rectangle(0, 0, Width, Height), MyGraphicsPath, POffice2003Scheme, ControlStates.Normal, (this.PBorderStyle.BorderType == BorderTypes.Simple));
                }
                else
                {
                    PBackgroundStyle.PaintPath(e.Graphics, MyGraphicsPath, new Rectangle(0, 0, Width, Height), (this.PBorderStyle.BorderType == BorderTypes.Simple));
                }
            }

            MyContainerInnerRectangle = PBorderStyle.GetInnerRectangle(new Rectangle(0, 0, Width, Height));

            if (this.ShouldDrawContainerBackgroundImage == true)
            {
                // Clipping is set only when there is an image, and reset right after, so the image
                // cannot spread past the shaped outline.
                if (PBackgroundImageStyle.IsEmpty() == false)
                {
                    e.Graphics.SetClip(MyGraphicsPath);
                }
                PBackgroundImageStyle.Paint(e.Graphics, MyContainerInnerRectangle, RightToLeft, e.ClipRectangle);
                if (PBackgroundImageStyle.IsEmpty() == false)
                {
                    e.Graphics.ResetClip();
                }
            }

			// Office2007 draws the border along the path with its scheme. Otherwise Paint draws it
			// over the rectangle, with the flag true for Office2003 and default border colors.
			if (PVisualStyle == ControlVisualStyles.Office2007)
			{
                PBorderStyle.PaintOffice2007WithGraphicsPath(e.Graphics, MyGraphicsPath, POffice2007Scheme, ControlStates.Normal);
            }
            else
            {
                PBorderStyle.Paint(e.Graphics, new Rectangle(0, 0, Width, Height), PVisualStyle == ControlVisualStyles.Office2003, Office2003BorderColors.Default);
            }
            // Called last, so Paint event handlers draw on top of the background, image and
            // border.
            base.OnPaint(e);
		}

        protected override void OnSystemColorsChanged(EventArgs e)
        {
            // The cached bitmap is rebuilt before the base notification so later paints use the
            // new system colors.
            PBackgroundImageStyle.RefreshBitmap();
            base.OnSystemColorsChanged(e);
        }
		
		#endregion
	}
}
