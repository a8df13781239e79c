using System;
using System.ComponentModel;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;
using BorderStyle = Draterio.Windows.Forms.v1.Common.BorderStyle;

namespace Draterio.Windows.Forms.v1.ListLib
{
	/// <summary>
	/// Indicates a container that can contain LLCarouselItems which can rotate the items, the carousel can use different points and different paths to paint items.
	/// </summary>
	[ToolboxBitmap(typeof(LLCarousel), "LLCarousel.ico")]
	[ToolboxItem(true)]
	[Designer(typeof(Design.LLCarouselDesigner))]
	[LicenseProvider(typeof(KWF1LicenseProvider))] 
	public class LLCarousel : KControlBase
	{
		private System.ComponentModel.Container components;

		/// <summary>
		/// Instantiaties a new instance of the LLCarousel class.
		/// </summary>
		public LLCarousel()
			: base()
		{
#pragma warning disable 0252
			// The license is checked only when the constructor is called from outside this
			// assembly.
			if ((System.Reflection.Assembly.GetCallingAssembly() != typeof(LLCarousel).Assembly))
			{
				KWF1LicenseProvider.CheckLicense(typeof(LLCarousel), this);
			}
#pragma warning restore 0252
			PItems = new LLCarouselItemCollection(this);
			PBackgroundStyle.Parent = this;
			PBorderStyle.Parent = this;
			PBackgroundImageStyle.Parent = this;
			PPathStyle.Parent = this;
			PItemStyle.Parent = this;
			// The timer interval is set to the default frame interval. Tick handling re-applies
			// PerFrameInterval on each restart.
			MyAnimationTimer.Interval = 10;
			MyAnimationTimer.Tick += new EventHandler(MyAnimationTimer_Tick);
		}

		/// <summary>
		/// Occurs when selection has changed.
		/// </summary>
		[Description("Occurs when selection has changed."), Category("Action")]
		public event EventHandler SelectionChanged;

		#region PropertyDecleration
		/// <summary>
		/// Protected member for BackgroundStyle property.
		/// </summary>
		protected PaintStyle PBackgroundStyle = new PaintStyle();

		/// <summary>
		/// Protected member for the BorderStyle property.
		/// </summary>
		protected BorderStyle PBorderStyle = new BorderStyle();
		
		/// <summary>
		/// Protected member for BackgroundImageStyle property.
		/// </summary>
		protected BackgroundImageStyle PBackgroundImageStyle = new BackgroundImageStyle();
		
		/// <summary>
		/// Protected member for Item Colors property.
		/// </summary>
		protected Office2003Schemes POffice2003Scheme = Office2003Schemes.Blue;

		/// <summary>
		/// Protected member for ItemColors property.
		/// </summary>
		protected Office2007Schemes POffice2007Scheme = Office2007Schemes.Silver;

		/// <summary>
		/// Protected member for VisualStyle property.
		/// </summary>
		protected ControlVisualStyles PVisualStyle = ControlVisualStyles.Office2007;
		
		/// <summary>
		/// Protected member for Cursor property.
		/// </summary>
		protected Cursor PCursor = Cursors.Default;

		/// <summary>
		/// Protected member for PathStyle property.
		/// </summary>
		protected LLCarouselPathStyle PPathStyle = new LLCarouselPathStyle();

		/// <summary>
		/// Protected member for ItemStyle property.
		/// </summary>
		protected LLCarouselItemStyle PItemStyle = new LLCarouselItemStyle();

		/// <summary>
		/// Protected member for Items property.
		/// </summary>
		protected LLCarouselItemCollection PItems;

		/// <summary>
		/// Protected member for Animate property.
		/// </summary>
		protected bool PAnimate = true;

		/// <summary>
		/// Protected member for PerFrameInterval property.
		/// </summary>
		protected int PPerFrameInterval = 10;

		/// <summary>
		/// Protected member for AnimationStep property.
		/// </summary>
		protected int PAnimationStep = 3;

		/// <summary>
		/// Protected member for MinItemAlpha property.
		/// </summary>
		protected float PMinItemAlpha = 0;

		/// <summary>
		/// Protected member for MaxItemAlpha property.
		/// </summary>
		protected float PMaxItemAlpha = 1;

		/// <summary>
		/// Protected member for VisibleItemCount property.
		/// </summary>
		protected int PVisibleItemCount = 5;

		/// <summary>
		/// Protected member for AllowUserInteraction property.
		/// </summary>
		protected bool PAllowUserInteraction = true;

		/// <summary>
		/// Protected member for SelectedItem property.
		/// </summary>
		protected LLCarouselItem PSelectedItem;

		/// <summary>
		/// Protected member for MinItemScale property.
		/// </summary>
		protected float PMinItemScale = 0;

		/// <summary>
		/// Protected member for MaxItemScale property.
		/// </summary>
		protected float PMaxItemScale = 1;
		#endregion

		protected Rectangle MyContainerInnerRectangle = Rectangle.Empty;

		private GraphicsPath MyGraphicsPath = new GraphicsPath();

		private Point MyCursorPosition = Point.Empty;

		private Cursor MyOldCursor = Cursors.Default;

		private System.Windows.Forms.Timer MyAnimationTimer = new System.Windows.Forms.Timer();

		private List<Point> MyCarouselPoints = new List<Point>();

		private Rectangle MyPathRectangle = Rectangle.Empty;

		private int MyCenterPoint = -1;

		private int MyCurrentStepCount = 3;

		private List<LLCarouselItem> MyVisibleItems = new List<LLCarouselItem>();

		#region Overrides
		/// <summary>
		/// Releases the resources used by the LLCarousel.
		/// </summary>
		/// <param name="disposing">Indicates whether the method is being called from Dispose or not.</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (MyGraphicsPath != null)
				{
					MyGraphicsPath.Dispose();
					MyGraphicsPath = null;
				}
				// Items are disposed together with the control.
				foreach (LLCarouselItem Item in PItems)
				{
					Item.Dispose();
				}
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
		}

		/// <summary>
		/// Indicates the Refresh happened in the control, if control is not initializing it recreates the scene and refreshes calculations.
		/// </summary>
		public override void DoRefresh()
		{
			// While initializing, scene building is skipped because sizes and styles may be
			// incomplete. OnFinishingInitialization calls this again afterwards.
			if (!Initializing)
			{
				RefreshItems();
				// Bitmaps are refreshed before the scene is created.
				CreateScene();
			}
			base.DoRefresh();
		}
		#endregion

		#region Unchanged Properties
		/// <summary>
		/// Indicates the Carousel's BackgroundImageLayout property, this property is disabled in this control.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public override System.Windows.Forms.ImageLayout BackgroundImageLayout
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

		/// <summary>
		/// Indicates the Carousel's RightToLeft property, this property is disabled in this control.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)]
		public override System.Windows.Forms.RightToLeft RightToLeft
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
		/// Indicates the Carousel's BackColor property, this property is disabled in this control.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override Color BackColor
		{
			get
			{
				// The control always reports a transparent BackColor. An assigned colour is routed
				// into BackgroundStyle as its solid colour instead.
				return Color.Transparent;
			}
			set
			{
				PBackgroundStyle.SolidColor = value;
				base.BackColor = Color.Transparent;
			}
		}

		/// <summary>
		/// Indicates the Carousel's Text property, this property is disabled in this control.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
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
		/// Indicates the Carousel's BackgroundImage property, this property is disabled in this control.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override System.Drawing.Image BackgroundImage
		{
			get
			{
				// Always returns null. The image assigned in the setter is stored in
				// BackgroundImageStyle and painted by it.
				return null;
			}
			set
			{
				PBackgroundImageStyle.Image = value;
			}
		}

		/// <summary>
		/// Indicates the Carousel's Font property, this property is disabled in this control.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override System.Drawing.Font Font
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

		/// <summary>
		/// Indicates the Carousel's ForeColor property, this property is disabled in this control.
		/// </summary>
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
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
		/// Indicates the Carousel's Cursor property.
		/// </summary>
		[Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public Cursor Cursor
		{
			get
			{
				return PCursor;
			}
			set
			{
				PCursor = value;
				// The chosen cursor is kept separately because OnMouseMove swaps base.Cursor
				// between this value, the item cursor and the parent's cursor.
				base.Cursor = value;
			}
		}
		#endregion

		#region StyleProperties
		/// <summary>
		/// Indicates the BackgroundStyle of the control.
		/// </summary>
		[Description("Indicates the BackgroundStyle of the control."), Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PaintStyle BackgroundStyle
		{
			get
			{
				return PBackgroundStyle;
			}
			set
			{
				PBackgroundStyle = value;
				PBackgroundStyle.Parent = this;
				this.Refresh();
			}
		}

		/// <summary>
		/// Indicates whether the BackgroundStyle should get Serialized or not.
		/// </summary>
		/// <returns>True if BackgroundStyle should get serialized, false if the current value is default value.</returns>
		public bool ShouldSerializeBackgroundStyle()
		{
			return !PBackgroundStyle.IsDefault;
		}

		/// <summary>
		/// Indicates the BorderStyle of the control.
		/// </summary>
		[Description("Indicates the BorderStyle of the control."), Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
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
				this.Refresh();
			}
		}

		/// <summary>
		/// Indicates whether the BorderStyle should get Serialized or not.
		/// </summary>
		/// <returns>True if BorderStyle should get serialized, false if the current value is default value.</returns>
		public bool ShouldSerializeBorderStyle()
		{
			return !PBorderStyle.IsDefault;
		}

		/// <summary>
		/// Indicates the BackgroundImageStyle of the control.
		/// </summary>
		[Description("Indicates the BackgroundImageStyle of the control."), Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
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
				this.Refresh();
			}
		}

		/// <summary>
		/// Indicates whether the BackgroundImageStyle should get Serialized or not.
		/// </summary>
		/// <returns>True if BackgroundImageStyle should get serialized, false if the current value is default value.</returns>
		public bool ShouldSerializeBackgroundImageStyle()
		{
			return !PBackgroundImageStyle.IsDefault;
		}

		/// <summary>
		/// Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.
		/// </summary>
		[Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003."), Category("Appearance"), DefaultValue(Office2003Schemes.Blue)]
		public Office2003Schemes Office2003Scheme
		{
			get
			{
				return POffice2003Scheme;
			}
			set
			{
				POffice2003Scheme = value;
				this.Refresh();
			}
		}

		/// <summary>
		/// Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007.
		/// </summary>
		[Description("Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007."), Category("Appearance"), DefaultValue(Office2007Schemes.Silver)]
		public Office2007Schemes Office2007Scheme
		{
			get
			{
				return POffice2007Scheme;
			}
			set
			{
				POffice2007Scheme = value;
				this.Refresh();
			}
		}

		/// <summary>
		/// Indicates the VisualStyle of the Control.
		/// </summary>
		[Description("Indicates the VisualStyle of the Control."), Category("Appearance"), DefaultValue(ControlVisualStyles.Office2007)]
		public ControlVisualStyles VisualStyle
		{
			get
			{
				return PVisualStyle;
			}
			set
			{
				PVisualStyle = value;
				this.Refresh();
			}
		}

		/// <summary>
		/// Indicates the PathStyle of the Carousel.
		/// </summary>
		[Description("Indicates the PathStyle of the Carousel."), Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public LLCarouselPathStyle PathStyle
		{
			get
			{
				return this.PPathStyle;
			}
			set
			{
				this.PPathStyle = value;
				this.PPathStyle.Parent = this;
				DoRefresh();
			}
		}

		/// <summary>
		/// Indicates whether the PathStyle should get Serialized or not.
		/// </summary>
		/// <returns>True if PathStyle should get serialized, false if the current value is default value.</returns>
		public bool ShouldSerializePathStyle()
		{
			return !this.PPathStyle.IsDefault;
		}

		/// <summary>
		/// Indicates the ItemStyle of the Carousel.
		/// </summary>
		[Description("Indicates the ItemStyle of the Carousel."), Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public LLCarouselItemStyle ItemStyle
		{
			get
			{
				return this.PItemStyle;
			}
			set
			{
				this.PItemStyle = value;
				this.PItemStyle.Parent = this;
				DoRefresh();
			}
		}

		/// <summary>
		/// Indicates whether the ItemStyle should get Serialized or not.
		/// </summary>
		/// <returns>True if ItemStyle should get serialized, false if the current value is default value.</returns>
		public bool ShouldSerializeItemStyle()
		{
			return !this.PItemStyle.IsDefault;
		}
		#endregion
		
		#region Behavior
		/// <summary>
		/// Indicates a Collection of LLCarouselItems.
		/// </summary>
		[Description("Indicates a Collection of LLCarouselItems."), Category("Data"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public LLCarouselItemCollection Items
		{
			get
			{
				return PItems;
			}
		}
		
		/// <summary>
		/// Indicates whether the Items should get Serialized or not.
		/// </summary>
		/// <returns>True if Items should get serialized, false if the collection is empty.</returns>
		public bool ShouldSerializeItems()
		{
			return !(PItems.Count == 0);
		}

		/// <summary>
		/// Indicates whether the control should Animate.
		/// </summary>
		[Description("Indicates whether the control should Animate."), Category("Behavior"), DefaultValue(true)]
		public bool Animate
		{
			get
			{
				return this.PAnimate;
			}
			set
			{
				PAnimate = value;
			}
		}
		
		/// <summary>
		/// Indicates the time which should be passed on each animation frame in Miliseconds.
		/// </summary>
		[Description("Indicates the time which should be passed on each animation frame in Miliseconds."), Category("Behavior"), DefaultValue(10)]
		public int PerFrameInterval
		{
			get
			{
				return this.PPerFrameInterval;
			}
			set
			{
				MyAnimationTimer.Interval = value;
				PPerFrameInterval = value;
			}
		}
		
		/// <summary>
		/// Indicates how many points should be skipped on defined path, less means smoother animation.
		/// </summary>
		[Description("Indicates how many points should be skipped on defined path, less means smoother animation."), Category("Behavior"), DefaultValue(3)]
		public int AnimationStep
		{
			get
			{
				return this.PAnimationStep;
			}
			set
			{
				PAnimationStep = value;
			}
		}
		
		/// <summary>
		/// Indicates the minimum Alpha of an item can have.
		/// </summary>
		[Description("Indicates the minimum Alpha of an item can have."), Category("Behavior"), DefaultValue(0.0f)]
		public float MinItemAlpha
		{
			get
			{
				return this.PMinItemAlpha;
			}
			set
			{
				PMinItemAlpha = value;
				DoRefresh();
			}
		}
		
		/// <summary>
		/// Indicates the maximum Alpha of an item can have.
		/// </summary>
		[Description("Indicates the maximum Alpha of an item can have."), Category("Behavior"), DefaultValue(1.0f)]
		public float MaxItemAlpha
		{
			get
			{
				return this.PMaxItemAlpha;
			}
			set
			{
				PMaxItemAlpha = value;
				DoRefresh();
			}
		}
		
		/// <summary>
		/// Indicates the visible item count in the screen.
		/// </summary>
		[Description("Indicates the visible item count in the screen."), Category("Behavior"), DefaultValue(5)]
		public int VisibleItemCount
		{
			get
			{
				return this.PVisibleItemCount;
			}
			set
			{
				this.PVisibleItemCount = value;
				DoRefresh();	
			}
		}
		
		/// <summary>
		/// Indicates whether the user can interact with the items for selection.
		/// </summary>
		[Description("Indicates whether the user can interact with the items for selection."), Category("Behavior"), DefaultValue(true)]
		public bool AllowUserInteraction
		{
			get
			{
				return this.PAllowUserInteraction;
			}
			set
			{
				PAllowUserInteraction = value;
			}
		}
		
		/// <summary>
		/// Indicates the Selected LLCarouselItem.
		/// </summary>
		[Description("Indicates the Selected LLCarouselItem."), Category("Behavior"), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
		public LLCarouselItem SelectedItem
		{
			get
			{
				return this.PSelectedItem;
			}
			set
			{
				// Null is rejected, so once set the selection can never be cleared through this
				// property.
				if (value == null)
				{
					throw new ArgumentException("SelectedItem cannot be null.");
				}
				// The per-tick step grows with the index distance between the old and new
				// selection. A jump over several items therefore takes about as many ticks as a
				// single step. For example, moving 4 items with AnimationStep 3 gives 12 points
				// per tick. If PSelectedItem is null, IndexOf returns -1, so the distance is
				// counted from -1.
				MyCurrentStepCount = Math.Max(1, Math.Abs(PItems.IndexOf(value) - PItems.IndexOf(PSelectedItem))) * PAnimationStep;
				bool RaiseEvent = !(PSelectedItem == value);
				PSelectedItem = value;

				// No animation is needed when the item is already at the centre. The event is
				// still raised below if the selection changed.
				if (PSelectedItem.MyCurrentPoint != MyCenterPoint)
				{
					if (PAnimate)
					{
						MyAnimationTimer.Interval = PPerFrameInterval;
						MyAnimationTimer.Start();
					}
					else
					{
						AnimateScene();
					}
				}
				if (RaiseEvent)
					if (SelectionChanged != null)
						SelectionChanged(this, EventArgs.Empty);
			}
		}
		
		/// <summary>
		/// Indicates the Selected LLCarouselItem index.
		/// </summary>
		[Description("Indicates the Selected LLCarouselItem index."), Category("Behavior"), Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public int SelectedIndex
		{
			get
			{
				if (PSelectedItem == null)
				{
					return -1;
				}
				return PItems.IndexOf(PSelectedItem);
			}
			set
			{
				// Out-of-range indexes are ignored silently.
				if (value >= 0 && value < PItems.Count)
				{
					this.SelectedItem = PItems[value];
				}
			}
		}
		
		/// <summary>
		/// Indicates the minimum Scale of an item can have.
		/// </summary>
		[Description("Indicates the minimum Scale of an item can have."), Category("Behavior"), DefaultValue(0.0f)]
		public float MinItemScale
		{
			get
			{
				return PMinItemScale;
			}
			set
			{
				PMinItemScale = value;
				DoRefresh();
			}
		}
		
		/// <summary>
		/// Indicates the maximum Scale of an item can have.
		/// </summary>
		[Description("Indicates the maximum Scale of an item can have."), Category("Behavior"), DefaultValue(1.0f)]
		public float MaxItemScale
		{
			get
			{
				return PMaxItemScale;
			}
			set
			{
				PMaxItemScale = value;
				DoRefresh();
			}
		}
		#endregion

		#region RelatedEvents

		/// <summary>
		/// Raises on size changed, recreates scene and animates.
		/// </summary>
		/// <param name="e">Empty EventArg.</param>
		protected override void OnSizeChanged(EventArgs e)
		{
			base.OnSizeChanged(e);
			// The path has to be rebuilt before item locations, because locations index into the
			// new point list. The following AnimateScene repaints and re-sorts the visible items.
			UpdateCarouselPath();
			CreateItemLocations();
			AnimateScene();
		}
		
		/// <summary>
		/// Raises on finishing initializing, applies the Refresh procedure needed.
		/// </summary>
		protected override void OnFinishingInitialization()
		{
			base.OnFinishingInitialization();
			DoRefresh();
		}
		#endregion

		#region MouseEvents and helper funcitons
		private bool CheckPointInPath(int MyX, int MyY)
		{
			if (MyGraphicsPath == null)
			{
				return false;
			}
			else if (MyGraphicsPath.IsVisible(MyX, MyY))
			{
				return true;
			}
			return false;
		}
		
		/// <summary>
		/// Raises on mouse enter, captures old cursor.
		/// </summary>
		/// <param name="e">Empty EventArgs.</param>
		protected override void OnMouseEnter(EventArgs e)
		{
			base.OnMouseEnter(e);
			if (Parent != null)
			{
				// The cursor in effect outside the control is remembered so it can be restored
				// when the mouse leaves the border path.
				MyOldCursor = Parent.Cursor;
			}
			else
			{
				MyOldCursor = base.Cursor;
			}
		}
		
		/// <summary>
		/// Raises on mouse move and if it's in path of the Carousel gets the hover item and sets item cursor.
		/// </summary>
		/// <param name="e">MouseEventArgs.</param>
		protected override void OnMouseMove(MouseEventArgs e)
		{
			base.OnMouseMove(e);
			MyCursorPosition = new Point(e.X, e.Y);
			// Outside the border shape the previous cursor is shown. Inside, the item cursor is
			// used over an item and the control cursor elsewhere.
			if (CheckPointInPath(e.X, e.Y))
			{
				bool Checking = true;
				if (PAllowUserInteraction)
				{
					// The loop runs backwards so the topmost item, the one drawn last, is tested
					// first.
					for (int i = MyVisibleItems.Count - 1; i >= 0; i--)
					{
						if (MyVisibleItems[i].MyRectangle.Contains(e.Location))
						{
							base.Cursor = PItemStyle.Cursor;
							Checking = false;
							break;
						}
					}
				}
				if (Checking)
				{
					base.Cursor = PCursor;
				}
			}
			else
			{
				base.Cursor = MyOldCursor;
			}
		}
		
		/// <summary>
		/// Raises on mouse click, gets the first item containing the click point and selects it.
		/// </summary>
		/// <param name="e">MouseEventsArgs.</param>
		protected override void OnMouseClick(MouseEventArgs e)
		{
			base.OnMouseClick(e);
			if (PAllowUserInteraction && e.Button == MouseButtons.Left)
			{
				for (int i = MyVisibleItems.Count - 1; i >= 0; i--)
				{
					if (MyVisibleItems[i].MyRectangle.Contains(e.Location))
					{
						SelectedItem = MyVisibleItems[i];
						break;
					}
				}
			}
		}
		
		/// <summary>
		/// Raises on click event, if mouse position is not on the path doesn't raise.
		/// </summary>
		/// <param name="e">Empty EventArgs.</param>
		protected override void OnClick(EventArgs e)
		{
			// Clicks outside the border path, such as in transparent corners, do not raise Click.
			// The last mouse-move position is used because EventArgs carries no location.
			if (!CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y))
			{
				return;
			}

			base.OnClick(e);
		}

		/// <summary>
		/// Raises on double click event, if mouse position is not on the path doesn't raise.
		/// </summary>
		/// <param name="e">Empty EventArgs.</param>
		protected override void OnDoubleClick(EventArgs e)
		{
			if (!CheckPointInPath(MyCursorPosition.X, MyCursorPosition.Y))
			{
				return;
			}

			base.OnDoubleClick(e);
		}
		#endregion

		#region PaintEvents

		/// <summary>
		/// Raises on paint background, if the background should be painted from the Carousel paint helpers before the container.
		/// </summary>
		/// <param name="e">PaintEventArgs.</param>
		protected override void OnPaintBackground(PaintEventArgs e)
		{
			// The base background is painted only when something behind the control must show
			// through: a transparent fill, or any non-rectangular corner. Otherwise OnPaint covers
			// the whole client area itself.
			if (PBackgroundStyle.PaintType == PaintTypes.Transparent || PBorderStyle.BorderShape.BottomLeft != BorderShapes.Rectangle || PBorderStyle.BorderShape.BottomRight != BorderShapes.Rectangle || PBorderStyle.BorderShape.TopLeft != BorderShapes.Rectangle || PBorderStyle.BorderShape.TopRight != BorderShapes.Rectangle)
			{
				base.OnPaintBackground(e);
			}
		}
				
		/// <summary>
		/// Raises on Paint the event, paints the container, background, backgroundimage and items.
		/// </summary>
		/// <param name="e">PaintEventArgs.</param>
		protected override void OnPaint(PaintEventArgs e)
		{
			#region ContainerPaint
			MyGraphicsPath.Reset();
			// The border path is rebuilt on every paint and kept for hit testing in
			// CheckPointInPath.
			MyGraphicsPath = PBorderStyle.GetGraphicsPath(new Rectangle(0, 0, Width, Height));
			if (PVisualStyle == ControlVisualStyles.Office2007 && PBackgroundStyle.PaintType != PaintTypes.Transparent)
			{
				PBackgroundStyle.PaintOffice2007BackgroundPath(e.Graphics, new Rectangle(0, 0, Width, Height), MyGraphicsPath, POffice2007Scheme, Office2007BackgroundItem.ToolStripContainerAllBackground, ControlStates.NormalDefault, PBorderStyle.BorderType == BorderTypes.Rounded);
			}
			else if (PVisualStyle == ControlVisualStyles.Office2003 && PBackgroundStyle.PaintType != PaintTypes.Transparent)
			{
				PBackgroundStyle.PaintOffice2003Path(e.Graphics, new Rectangle(0, 0, Width, Height), MyGraphicsPath, POffice2003Scheme, ControlStates.NormalDefault, PBorderStyle.BorderType == BorderTypes.Rounded);
			}
			else
			{
				PBackgroundStyle.PaintPath(e.Graphics, MyGraphicsPath, new Rectangle(0, 0, Width, Height), PBorderStyle.BorderType == BorderTypes.Rounded);
			}
			MyContainerInnerRectangle = PBorderStyle.GetInnerRectangle(new Rectangle(0, 0, Width, Height));
			// Clipping to the border path keeps the background image inside rounded or shaped
			// corners. The clip is reset before the border is drawn.
			if (!PBackgroundImageStyle.IsEmpty())
			{
				e.Graphics.SetClip(MyGraphicsPath);
			}
			PBackgroundImageStyle.Paint(e.Graphics, MyContainerInnerRectangle, RightToLeft, e.ClipRectangle);
			if (!PBackgroundImageStyle.IsEmpty())
			{
				e.Graphics.ResetClip();
			}
			if (PVisualStyle == ControlVisualStyles.Office2007)
			{
				PBorderStyle.PaintOffice2007WithGraphicsPath(e.Graphics, MyGraphicsPath, POffice2007Scheme, ControlStates.NormalDefault);
			}
			else
			{
				PBorderStyle.Paint(e.Graphics, new Rectangle(0, 0, Width, Height), PVisualStyle == ControlVisualStyles.Office2003, default(Office2003BorderColors));
			}
			#endregion
			
			#region CarouselPaint
			// The point list is regenerated on every paint from the current size and styles,
			// before items are drawn.
			UpdateCarouselPath();
			if (PItems.Count > 0)
			{
				for (int i = 0; i < MyVisibleItems.Count; i++)
				{
					LLCarouselItem tItem = MyVisibleItems[i];
					tItem.Paint(e.Graphics, tItem.MyRectangle, RightToLeft, tItem.MyAlpha);
				}
			}
			#endregion

			base.OnPaint(e);
		}

		/// <summary>
		/// Raises on SystemColorsChanged, refreshes the background image bitmap.
		/// </summary>
		/// <param name="e">Empty EventArgs</param>
		protected override void OnSystemColorsChanged(EventArgs e)
		{
			PBackgroundImageStyle.RefreshBitmap();
			base.OnSystemColorsChanged(e);
		}
		#endregion

		#region Animation and PaintHelpers

		private void MyAnimationTimer_Tick(object sender, EventArgs e)
		{
			// The timer is stopped before the frame is computed so a slow frame cannot queue
			// overlapping ticks. It restarts only while AnimateScene reports more steps remain.
			MyAnimationTimer.Stop();
			if (AnimateScene())
			{
				MyAnimationTimer.Interval = PPerFrameInterval;
				MyAnimationTimer.Start();
			}
		}

		private void RefreshItems()
		{
			for (int i = 0; i < PItems.Count; i++)
			{
				PItems[i].RefreshBitmap(RightToLeft);
			}
		}

		/// <summary>
		/// Indicates the carousel's next LLCarouselItem need to be the selected Item
		/// </summary>
		public void StepToNextItem()
		{
			if (PSelectedItem == null)
			{
				return;
			}
			// The next and previous steps stop at the ends of the collection and do not wrap
			// around.
			int SelectedIndex = PItems.IndexOf(PSelectedItem);
			if (SelectedIndex < PItems.Count - 1)
			{
				SelectedItem = PItems[SelectedIndex + 1];
			}
		}

		/// <summary>
		/// Indicates the carousel's previous LLCarouselItem need to be the selected Item
		/// </summary>
		public void StepToPreviousItem()
		{
			if (PSelectedItem == null)
			{
				return;
			}
			int SelectedIndex = PItems.IndexOf(PSelectedItem);
			if (SelectedIndex > 0)
			{
				SelectedItem = PItems[SelectedIndex - 1];
			}
		}

		/// <summary>
		/// Indicates the carousel's wanted LLCarouselItem as the selected Item
		/// </summary>
		/// <param name="item">The LLCarouselItem to select.</param>
		public void StepToItem(LLCarouselItem item)
		{
			// Nothing happens until a selection exists.
			if (PSelectedItem == null || item == null)
			{
				return;
			}
			SelectedItem = item;
		}

		private void CreateScene()
		{
			// With no items there is nothing to place, so the path is not built here.
			if (PItems.Count == 0)
			{
				return;
			}
			UpdateCarouselPath();
			CreateItemLocations();
		}

		private void CreateItemLocations()
		{
			if (PItems.Count > 0)
			{
				// The selection falls back to the first item when it is unset or no longer in the
				// collection.
				if (PSelectedItem == null || !PItems.Contains(PSelectedItem)) 
				{
					PSelectedItem = PItems[0];
				}
			}

			if (PItems.Count > 0)
			{
				// Integer division: the spacing between neighbouring items is the path length
				// divided by the visible item count. VisibleItemCount must not be zero or this
				// throws.
				int CurrentPointStep = MyCarouselPoints.Count / PVisibleItemCount;
				int CurrentOrder = PItems.IndexOf(PSelectedItem);
				MyVisibleItems.Clear();

				for (int i = 0; i < PItems.Count; i++)
				{
					// Each item sits a fixed number of path points from its neighbour, measured
					// from the centre point. For example, with 361 points and VisibleItemCount 5
					// the spacing is 72, so when item 2 is selected, item 0 lands at index 180 -
					// 144 = 36. Items whose index falls outside the point list get no rectangle
					// and are not added to the visible list.
					PItems[i].MyCurrentPoint = (i - CurrentOrder) * CurrentPointStep + MyCenterPoint;
					CalculateItemRectangleAndScale(PItems[i]);
				}
			}
		}

		private bool AnimateScene()
		{
			if (PSelectedItem == null)
			{
				return false;
			}

			bool CheckForStep = true;
			int MoveStep = MyCurrentStepCount;

			if (!PAnimate)
			{
				// Without animation the whole distance is covered in one call, and the return
				// value of false means no further ticks.
				MoveStep = MyCenterPoint - PSelectedItem.MyCurrentPoint;
				CheckForStep = false;
			}
			else if (Math.Abs(MyCenterPoint - PSelectedItem.MyCurrentPoint) < MyCurrentStepCount)
			{
				MoveStep = MyCenterPoint - PSelectedItem.MyCurrentPoint;
				CheckForStep = false;
			}
			else
			{
				// Otherwise move one step toward the centre, in whichever direction closes the
				// gap.
				MoveStep = (MyCenterPoint - PSelectedItem.MyCurrentPoint) > 0 ? MyCurrentStepCount : -MyCurrentStepCount;
			}
			// The visible list is rebuilt from scratch each frame because
			// CalculateItemRectangleAndScale re-inserts items in alpha order.
			MyVisibleItems.Clear();
			foreach (LLCarouselItem Item in PItems)
			{
				// Every item is shifted by the same amount, so their relative spacing from
				// CreateItemLocations is preserved.
				Item.MyCurrentPoint += MoveStep;
				CalculateItemRectangleAndScale(Item);
			}
			// The invalidated area is the path rectangle grown by item size. Half an item on each
			// side is enough, since items are centred on path points. The sine curve uses a full
			// item because its points can reach beyond the path rectangle vertically.
			Rectangle RefreshRectangle = Rectangle.Empty;
			switch(PPathStyle.Type)
			{
				case CarouselPathType.SinCurve:
					RefreshRectangle = new Rectangle(MyPathRectangle.Left - PItemStyle.Size.Width, MyPathRectangle.Top - PItemStyle.Size.Height, MyPathRectangle.Width + PItemStyle.Size.Width * 2, MyPathRectangle.Height + PItemStyle.Size.Height * 2);
					break;
				default:
					RefreshRectangle = new Rectangle(MyPathRectangle.Left - PItemStyle.Size.Width / 2, MyPathRectangle.Top - PItemStyle.Size.Height / 2, MyPathRectangle.Width + PItemStyle.Size.Width, MyPathRectangle.Height + PItemStyle.Size.Height);
					break;
			}
			Invalidate(RefreshRectangle);
			return CheckForStep;
		}

		private bool CalculateItemRectangleAndScale(LLCarouselItem MyItem)
		{
			// Items whose point index falls outside the generated path are left out of
			// MyVisibleItems. Their previous rectangle and alpha stay unchanged.
			if (MyItem.MyCurrentPoint < 0 || MyItem.MyCurrentPoint >= MyCarouselPoints.Count)
			{
				return false;
			}
			int HalfMax = MyCarouselPoints.Count / 2;
			if (PPathStyle.Type == CarouselPathType.Line)
			{
				HalfMax = MyCarouselPoints.Count;
			}
			// Diff is 1 at the centre point and falls linearly with distance from it. It drops to
			// 0 at half the point count, or at the full count for a line, whose centre is at index
			// 0. For example, on the 361-point ellipse, an item at index 90 gets Diff = 1 - 90/180
			// = 0.5.
			float Diff = 1 - Convert.ToSingle(Math.Abs(MyItem.MyCurrentPoint - MyCenterPoint)) / HalfMax;

			// Scale and alpha interpolate between their Min and Max values by Diff, so the centred
			// item always gets MaxItemScale and MaxItemAlpha.
			float CurrentScale = (Diff * (PMaxItemScale - PMinItemScale) + PMinItemScale);
			int MyWidth = Convert.ToInt32(CurrentScale * PItemStyle.Size.Width);
			int MyHeight = Convert.ToInt32(CurrentScale * PItemStyle.Size.Height);
			int MyX = MyCarouselPoints[MyItem.MyCurrentPoint].X - MyWidth / 2;
			int MyY = MyCarouselPoints[MyItem.MyCurrentPoint].Y - MyHeight / 2;

			MyItem.MyAlpha = Diff * (PMaxItemAlpha - PMinItemAlpha) + PMinItemAlpha;
			MyItem.MyRectangle = new Rectangle(MyX, MyY, MyWidth, MyHeight);
			// MyVisibleItems is kept sorted by ascending alpha, with ties inserted before equal
			// entries. Painting walks it forwards so the most opaque items are drawn last, on top.
			// Hit tests walk it backwards so the topmost item wins.
			if (MyVisibleItems.Count == 0)
			{
				MyVisibleItems.Add(MyItem);
			}
			else
			{
				for (int i = 0; i < MyVisibleItems.Count; i++)
				{
					if (MyItem.MyAlpha <= MyVisibleItems[i].MyAlpha)
					{
						MyVisibleItems.Insert(i, MyItem);
						return true;
					}
				}
				MyVisibleItems.Add(MyItem);
			}
			return true;
		}

		private void UpdateCarouselPath()
		{
			MyCarouselPoints.Clear();
			MyPathRectangle = PBorderStyle.GetInnerRectangle(DisplayRectangle);
			// The path is inset by half an item on every side so that items centred on the
			// outermost points still fit inside the border and padding.
			MyPathRectangle.X += PPathStyle.Padding.Left + PItemStyle.Size.Width / 2;
			MyPathRectangle.Width -= PPathStyle.Padding.Horizontal + PItemStyle.Size.Width;
			MyPathRectangle.Y += PPathStyle.Padding.Top + PItemStyle.Size.Height / 2;
			MyPathRectangle.Height -= PPathStyle.Padding.Vertical + PItemStyle.Size.Height;

			// Width and height are clamped to at least 1 so that point generation and the sine
			// division never work on zero or negative sizes.
			if (MyPathRectangle.Height <= 0)
			{
				MyPathRectangle.Height = 1;
			}
			if (MyPathRectangle.Width <= 0)
			{
				MyPathRectangle.Width = 1;
			}
			switch (PPathStyle.Type)
			{
				case CarouselPathType.HalfEllipse:
					{
						int Total = 360;
						int Width = MyPathRectangle.Width / 2;
						int Height = MyPathRectangle.Height;
						int xc = MyPathRectangle.Width / 2 + MyPathRectangle.Left;
						int yc = MyPathRectangle.Top;
						int MyAngle = 0;
						// MyAngle is 0, so sinTheta is 0 and cosTheta is 1 and no rotation is
						// applied. The rotation terms leave x = xc + W·cos and y = yc + H·sin.
						double tr = -MyAngle * (Math.PI / 180.0);
						double sinTheta = Math.Sin(tr);
						double cosTheta = Math.Cos(tr);


						// 181 points run from 180 down to 0 degrees, one per degree, since 360 /
						// Total is 1. Index 90 is the bottom of the arc, below the top-edge
						// centre, so it is used as the centre point.
						for (int i = 180; i >= 0; i -= (360 / Total))
						{
							double t = i * (Math.PI / 180.0);
							double sin = Math.Sin(t);
							double cos = Math.Cos(t);
							int x1 = xc + Convert.ToInt32((Width * cos * cosTheta) - (Height * sin * sinTheta));
							int y1 = yc + Convert.ToInt32((Width * cos * sinTheta) + (Height * sin * cosTheta));
							MyCarouselPoints.Add(new Point(x1, y1));
						}

						MyCenterPoint = 90;
						break;
					}
				case CarouselPathType.Ellipse:
					{
						int Total = 360;
						int Width = MyPathRectangle.Width / 2;
						int Height = MyPathRectangle.Height / 2;
						int xc = MyPathRectangle.Width / 2 + MyPathRectangle.Left;
						int yc = MyPathRectangle.Height / 2 + MyPathRectangle.Top;

						int MyAngle = 0;
						double tr = -MyAngle * (Math.PI / 180.0);
						double sinTheta = Math.Sin(tr);
						double cosTheta = Math.Cos(tr);

						// 361 points run from 270 down to -90 degrees. Index 180 corresponds to 90
						// degrees, which is the lowest point of the ellipse in screen coordinates
						// where y grows downward.
						for (int i = 270; i >= -90; i -= (360 / Total))
						{
							double t = i * (Math.PI / 180.0);
							double sin = Math.Sin(t);
							double cos = Math.Cos(t);
							int x1 = xc + Convert.ToInt32((Width * cos * cosTheta) - (Height * sin * sinTheta));
							int y1 = yc + Convert.ToInt32((Width * cos * sinTheta) + (Height * sin * cosTheta));
							MyCarouselPoints.Add(new Point(x1, y1));
						}
						MyCenterPoint = 180;
						break;
					}
				case CarouselPathType.Line:
					{
						int x0 = MyPathRectangle.Left;
						int x1 = MyPathRectangle.Right;
						int y0 = MyPathRectangle.Bottom;
						int y1 = MyPathRectangle.Top;

						// This step line walk runs from bottom-left to top-right of the path
						// rectangle. When the rectangle is taller than it is wide, x and y are
						// swapped so the loop advances along the longer axis and produces one
						// point per pixel without gaps.
						bool steep = Math.Abs(MyPathRectangle.Bottom - MyPathRectangle.Top) > Math.Abs(MyPathRectangle.Right - MyPathRectangle.Left);
						if (steep)
						{
							x0 = MyPathRectangle.Bottom;
							y0 = MyPathRectangle.Left;
							x1 = MyPathRectangle.Top;
							y1 = MyPathRectangle.Right;
						}
						// The walk must go from smaller to larger x, so both endpoints are swapped
						// when needed.
						if (x0 > x1)
						{
							int temp = x0;
							x0 = x1;
							x1 = temp;
							temp = y0;
							y0 = y1;
							y1 = temp;
						}
						double deltax = x1 - x0;
						double deltay = Math.Abs(y1 - y0);
						double error = 0;
						double deltaerr = (deltay / deltax);
						int ystep;
						int y = y0;
						if (y0 < y1)
						{
							ystep = 1;
						}
						else
						{
							ystep = -1;
						}
						for (int x = x0; x <= x1; x++)
						{
							if (steep)
							{
								MyCarouselPoints.Add(new Point(y, x));
							}
							else
							{
								MyCarouselPoints.Add(new Point(x, y));
							}
							error = error + deltaerr;
							if (error >= 0.5)
							{
								y = y + ystep;
								error = error - 1.0;
							}
						}
						// A line's centre is its first point, and HalfMax uses the whole point
						// count. Scale and alpha therefore fall off from one end to the other.
						MyCenterPoint = 0;
						break;
					}
				case CarouselPathType.SinCurve:
					{
						for (int i = 0; i <= MyPathRectangle.Width; i++)
						{
							double t = ((2 * Math.PI) / MyPathRectangle.Width) * i;
							// The amplitude is the path height less half an item height. One full
							// sine period spans the width, with point i at x = Left + i.
							int y = Convert.ToInt32(Math.Sin(t) * (MyPathRectangle.Height - PItemStyle.Size.Height / 2));
							MyCarouselPoints.Add(new Point(i + MyPathRectangle.Left, MyPathRectangle.Top + MyPathRectangle.Height / 2 - y));
						}

						// The centre is the middle point of the sine curve. For example, a width
						// of 400 gives 401 points, with the centre at index 200.
						MyCenterPoint = MyPathRectangle.Width / 2;
						break;
					}
			}
		}
		#endregion
	}
}
