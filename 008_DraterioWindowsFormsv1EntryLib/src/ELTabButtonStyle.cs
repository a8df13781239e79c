/*
 * Holds the appearance settings for the buttons an ELTab draws and paints left-arrow, right-arrow
 * and close buttons from them. The settings cover background, border, per-state overrides, color
 * schemes, cursor and foreground color. Sub-styles point back to this object through Parent, and
 * setters call DoRefresh, which forwards to this object's own Parent, so a change climbs to the
 * owning control. IsDefault and the ShouldSerialize/Reset pairs compare against the field
 * initializers so the designer can skip unchanged values. DrawButton clones the stored styles,
 * lets the state style adjust the copies, renders background, border and icon offscreen, then
 * copies the result onto the target.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using Draterio.Windows.Forms.v1.EntryLib.Design;
using Draterio.Windows.Forms.v1.Common;
using BorderStyle = Draterio.Windows.Forms.v1.Common.BorderStyle;

namespace Draterio.Windows.Forms.v1.EntryLib
{
	[Serializable()]
	[TypeConverter(typeof(ELTabButtonStyleConverter))]
	public class ELTabButtonStyle: IRefreshable, IDisposable, IDefault
	{
		#region Private Properties

		protected Office2003Schemes POffice2003Scheme = Office2003Schemes.Default;
		/// <summary>
		/// Owner that receives refresh requests; when it is null, DoRefresh does nothing. The
		/// Office2007 drawing paths and the Custom state colors cast it to ELTab, so it must be an
		/// ELTab there.
		/// </summary>
		internal IRefreshable Parent;

		//style.
		protected PaintStyle PBackgroundStyle = new PaintStyle();
		protected ELTabButtonStateStyles PStateStyles = new ELTabButtonStateStyles();
		protected BorderTypes PBorderType = BorderTypes.Normal;
		protected Color PBorderColor = SystemColors.ActiveCaption;
		protected Office2007Schemes POffice2007Scheme = Office2007Schemes.InstalledTheme;
		protected Cursor PCursor = Cursors.Default;
		protected System.Drawing.Color PForeColor = System.Drawing.SystemColors.Highlight;

		/// <summary>
		/// Template border that DrawStandardButton clones on each draw. The clone's color, type and
		/// shape are overwritten, so only the template's other settings carry through.
		/// </summary>
		internal BorderStyle MyBorderStyle = new BorderStyle();

		#endregion
		#region Constructor/Destructor

		/// <summary>
		/// Points the default sub-styles at this object so their changes bubble up through
		/// DoRefresh.
		/// </summary>
		public ELTabButtonStyle()
		{
			this.PBackgroundStyle.Parent = this;
			this.PStateStyles.Parent = this;
		}

		#endregion
		#region IRefreshable interface
		
		public void DoRefresh()
		{
			if (Parent != null)
				Parent.DoRefresh();

		}

		public void DoRefresh(Rectangle RefreshRactangle)
		{
			if(Parent != null)
				Parent.DoRefresh(RefreshRactangle);

		}

		#endregion
		#region IDisposable interface

		public void Dispose()
		{
			this.PBackgroundStyle.Dispose();
			this.PStateStyles.Dispose();
			MyBorderStyle.Dispose();
		}
		#endregion
		
		#region IDefault interface

		/// <summary>
		/// True only when every setting still equals its field initializer. Color equality also
		/// compares known-color identity, so a color built from the same ARGB value as
		/// ActiveCaption still counts as changed.
		/// </summary>
		[Browsable(false)]
		public bool IsDefault 
		{
			get 
			{ 
				return (
					this.PBackgroundStyle.IsDefault &&
					this.PStateStyles.IsDefault &&
					this.PBorderType == BorderTypes.Normal &&
					this.PBorderColor == SystemColors.ActiveCaption &&
					this.POffice2003Scheme == Office2003Schemes.Default &&
					this.POffice2007Scheme == Office2007Schemes.InstalledTheme &&
					this.PCursor == Cursors.Default &&
					this.PForeColor == System.Drawing.SystemColors.Highlight
					);
			}
		}

		#endregion

		#region Public interface

		[Category("Appearance"), 
		Description("Indicates the BackgroundStyle of the button.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PaintStyle BackgroundStyle
		{
			get
			{
				return this.PBackgroundStyle;
			}
			set
			{
				this.PBackgroundStyle = value;
				// A replacement style is re-parented so its own changes keep reaching this
				// object's owner.
				this.PBackgroundStyle.Parent = this;
				this.DoRefresh();
			}
		}

		public bool ShouldSerializeBackgroundStyle()
		{
			return !this.PBackgroundStyle.IsDefault;
		}

		[Category("Appearance"), 
		Description("Indicates the type of the Border to be drawn around the button."), 
		DefaultValue(BorderTypes.Normal)]
		public BorderTypes BorderType
		{
			get
			{
				return this.PBorderType;
			}
			set
			{
				// BorderTypes.None is ignored and the previous type is kept. Since the field
				// starts as Normal, it never holds None.
				if (value == BorderTypes.None)
					return;
				this.PBorderType = value;
				DoRefresh();
			}
		}

		[Category("Appearance"), 
		Description("Indicates the Color of the Border to be drawn.")]
		public Color BorderColor
		{
			get
			{
				return this.PBorderColor;
			}
			set
			{
				this.PBorderColor = value;
				DoRefresh();
			}
		}
		public bool ShouldSerializeBorderColor()
		{
			return !this.PBorderColor .Equals(SystemColors.ActiveCaption);
		}
		public void ResetBorderColor()
		{
			this.BorderColor = SystemColors.ActiveCaption;
		}

		[Category("Appearance"), 
		Description("Indicates the StateStyles of the button.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ELTabButtonStateStyles StateStyles
		{
			get
			{
				return this.PStateStyles;
			}
			set
			{
				this.PStateStyles = value;
				this.PStateStyles.Parent = this;
				DoRefresh();
			}
		}

		public bool ShouldSerializeStateStyles()
		{
			return !this.PStateStyles.IsDefault;
		}

		[Category("Appearance"), 
		Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003."), 
		DefaultValue(Office2003Schemes.Default)]
		public Office2003Schemes Office2003Scheme
		{
			get
			{
				return this.POffice2003Scheme;
			}
			set
			{
				this.POffice2003Scheme = value;
				DoRefresh();
			}
		}

		[Category("Appearance"), 
		Description("Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007."), 
		DefaultValue(Office2007Schemes.InstalledTheme)]
		public Office2007Schemes Office2007Scheme
		{
			get
			{
				return this.POffice2007Scheme;
			}
			set
			{
				this.POffice2007Scheme = value;
				DoRefresh();
			}
		}
		
		
		
		[Category("Appearance")]
		[Description("The cursor that appears when mouse passes over the Button.")]
		public Cursor Cursor
		{
			get
			{
				return PCursor;
			}
			set
			{
				PCursor = value;
				this.DoRefresh();
			}
		}

		public bool ShouldSerializeCursor()
		{
			return !this.PCursor.Equals(Cursors.Default);
		}

		public void ResetCursor()
		{
			this.Cursor = Cursors.Default;
		}
		
		
		
		[Category("Appearance"), 
		Description("Indicates the ForeColor of drawing.")]
		public Color ForeColor
		{
			get
			{
				return this.PForeColor;
			}
			set
			{
				this.PForeColor = value;
				DoRefresh();
			}
		}

		public bool ShouldSerializeForeColor()
		{
			return !this.PForeColor.Equals(SystemColors.Highlight);
		}
		public void ResetForeColor()
		{
			this.ForeColor = System.Drawing.SystemColors.Highlight;
		}

		#endregion

		#region New

		/// <summary>
		/// Draws one button.
		/// </summary>
		internal void DrawButton(System.Drawing.Graphics MyGraphics, Rectangle MyRectangle, ControlStates MyControlState, TabVisualStyles MyVisualStyle, ELTabButtonTypes MyButtonType, TabAlignment MyTabAlignment)
		{
			// Only Custom, Office2003 and Office2007 draw; any other TabVisualStyles value leaves
			// the area untouched.
			switch (MyVisualStyle)
			{
				case TabVisualStyles.Custom:
				case TabVisualStyles.Office2003:
				case TabVisualStyles.Office2007:
					DrawStandardButton(MyGraphics, MyRectangle, MyControlState, MyButtonType, MyVisualStyle);
					break;
			}
		}

		private void DrawStandardButton(System.Drawing.Graphics MyGraphics, Rectangle MyRectangle, ControlStates MyControlState, ELTabButtonTypes MyButtonType, TabVisualStyles MyVisualStyle)
		{
			// Works on clones so the state overrides below never alter the stored styles, and each
			// draw starts again from the unmodified settings.
			PaintStyle TempBackgroundStyle = (PaintStyle)this.PBackgroundStyle.Clone();
			BorderStyle TempBorderStyle = (BorderStyle)this.MyBorderStyle.Clone();
			TempBorderStyle.SolidColor = this.PBorderColor;
			TempBorderStyle.BorderType = this.PBorderType;
			// All four corners are set to BorderShapes.None, whatever the template holds.
			TempBorderStyle.BorderShape = new BorderShape(BorderShapes.None, BorderShapes.None, BorderShapes.None, BorderShapes.None);

			System.Drawing.Bitmap TempBitmap;
			System.Drawing.Graphics TempGraphics;

			// Any other state keeps the cloned base styles as they are.
			switch (MyControlState)
			{
				case ControlStates.Disabled:
					this.PStateStyles.DisabledStyle.UpdateBorderStyle(TempBorderStyle);
					this.PStateStyles.DisabledStyle.UpdatePaintStyle(TempBackgroundStyle);
					break;
				case ControlStates.Hover:
					this.PStateStyles.HoverStyle.UpdateBorderStyle(TempBorderStyle);
					this.PStateStyles.HoverStyle.UpdatePaintStyle(TempBackgroundStyle);
					break;
				case ControlStates.Pressed:
					this.PStateStyles.PressedStyle.UpdateBorderStyle(TempBorderStyle);
					this.PStateStyles.PressedStyle.UpdatePaintStyle(TempBackgroundStyle);
					break;
			}

			// One extra pixel in each direction lets strokes on the right and bottom edges of the
			// 0,0,Width,Height rectangle fit. For example, a 14x14 button gets a 15x15 bitmap
			// whose last column is x=14.
			TempBitmap = new System.Drawing.Bitmap(MyRectangle.Width + 1, MyRectangle.Height + 1);
			TempGraphics = System.Drawing.Graphics.FromImage(TempBitmap);

			// The transparency test reads the stored BackgroundStyle, not the state-adjusted copy.
			// A transparent stored style under Office2003 or Office2007 therefore falls through to
			// the plain Paint call.
			if (MyVisualStyle == TabVisualStyles.Office2007 && this.BackgroundStyle.PaintType != PaintTypes.Transparent)
			{
				TempBackgroundStyle.PaintOffice2007Background(TempGraphics, new Rectangle(0, 0, MyRectangle.Width, MyRectangle.Height), this.POffice2007Scheme, Office2007BackgroundItem.TabItem, MyControlState);
			}
			else if (MyVisualStyle == TabVisualStyles.Office2003 && this.BackgroundStyle.PaintType != PaintTypes.Transparent)
			{
				TempBackgroundStyle.PaintOffice2003(TempGraphics, new Rectangle(0, 0, MyRectangle.Width, MyRectangle.Height), this.POffice2003Scheme, MyControlState);
			}
			else
			{
				TempBackgroundStyle.Paint(TempGraphics, new Rectangle(0, 0, MyRectangle.Width, MyRectangle.Height));
			}
			
			if (MyVisualStyle == TabVisualStyles.Office2007) 
			{
				// The border uses the parent ELTab's Office2007Scheme, not this style's own
				// Office2007Scheme.
				TempBorderStyle.PaintOffice2007(TempGraphics, new Rectangle(0, 0, MyRectangle.Width, MyRectangle.Height), new Rectangle(0, 0, MyRectangle.Width, MyRectangle.Height), ((ELTab)this.Parent).Office2007Scheme, MyControlState);
			}
			else 
			{
				TempBorderStyle.Paint(TempGraphics, new Rectangle(0, 0, MyRectangle.Width, MyRectangle.Height), (MyVisualStyle == TabVisualStyles.Office2003), Office2003BorderColors.Default);
			}
			

			this.PaintButtonIcon(TempGraphics, new Rectangle(0, 0, MyRectangle.Width, MyRectangle.Height), MyControlState, MyButtonType, MyVisualStyle);

			// The image is drawn unscaled at the button's top-left, so the bitmap's extra pixel
			// lands one past the rectangle's right and bottom edges.
			MyGraphics.DrawImageUnscaled(TempBitmap, MyRectangle.Left, MyRectangle.Top);
			TempGraphics.Dispose();
			TempBitmap.Dispose();
		}

		/// <summary>
		/// Picks a pen color, then draws a glyph for the button type. Office2007 takes the border
		/// color for the parent's scheme and the state, and Office2003 uses a fixed menu border
		/// color. Custom uses the state style's ForeColor when it is not Color.Empty, otherwise
		/// this object's ForeColor.
		/// </summary>
		private void PaintButtonIcon(System.Drawing.Graphics MyGraphics, Rectangle MyRectangle, ControlStates MyControlState, ELTabButtonTypes MyButtonType, TabVisualStyles MyVisualStyle)
		{
			Pen p = new Pen(this.PForeColor);
			
			if (MyVisualStyle == TabVisualStyles.Office2007)
			{
				BorderStyle b = new BorderStyle();
				p.Color = b.GetOffice2007BorderColor(((ELTab)this.Parent).Office2007Scheme, MyControlState);
				b.Dispose();
			}
			else if (MyVisualStyle == TabVisualStyles.Office2003)
			{
				p.Color = Office2003Colors.MenuBorder;
			}
			else
			{
				switch (MyControlState)
				{
					case ControlStates.Disabled:
						// The override is read from the parent ELTab's TabButtonStyle.StateStyles.
						if (((ELTab)this.Parent).TabButtonStyle.StateStyles.DisabledStyle.ForeColor != Color.Empty)
							p.Color = ((ELTab)this.Parent).TabButtonStyle.StateStyles.DisabledStyle.ForeColor;
						break;
				
					case ControlStates.Hover:
						if (((ELTab)this.Parent).TabButtonStyle.StateStyles.HoverStyle.ForeColor != Color.Empty)
							p.Color = ((ELTab)this.Parent).TabButtonStyle.StateStyles.HoverStyle.ForeColor;
						break;
				
					case ControlStates.Pressed:
						if (((ELTab)this.Parent).TabButtonStyle.StateStyles.PressedStyle.ForeColor != Color.Empty)
							p.Color = ((ELTab)this.Parent).TabButtonStyle.StateStyles.PressedStyle.ForeColor;
						break;
				}
			}

			MyGraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;

			// The arrow coordinates are absolute pixels and do not scale with MyRectangle; only
			// the close glyph is placed relative to the rectangle's edges.
			switch (MyButtonType)
			{
				// Disabled draws an outlined triangle: a vertical edge at x=4 and two diagonals
				// meeting at (8,7). Enabled fills the triangle with vertical lines that shrink by
				// one pixel at each end per column (x=4 spans y 3 to 11, x=7 spans 6 to 8). A
				// centre line at y=7 runs out to the tip at x=8.
				case ELTabButtonTypes.Right:
					if (MyControlState == ControlStates.Disabled)
					{
						MyGraphics.DrawLine(p, new Point(4, 3), new Point(4, 10));
						MyGraphics.DrawLine(p, new Point(4, 3), new Point(8, 7));
						MyGraphics.DrawLine(p, new Point(4, 11), new Point(8, 7));
					}
					else
					{
						MyGraphics.DrawLine(p, new Point(4, 3), new Point(4, 11));
						MyGraphics.DrawLine(p, new Point(5, 4), new Point(5, 10));
						MyGraphics.DrawLine(p, new Point(6, 5), new Point(6, 9));
						MyGraphics.DrawLine(p, new Point(7, 6), new Point(7, 8));
						MyGraphics.DrawLine(p, new Point(4, 7), new Point(8, 7));
					}
					break;
				// Mirror image of Right about x=6: the flat edge is at x=8 and the tip at (4,7).
				case ELTabButtonTypes.Left:
					if (MyControlState == ControlStates.Disabled)
					{
						MyGraphics.DrawLine(p, new Point(8, 3), new Point(8, 10));
						MyGraphics.DrawLine(p, new Point(8, 3), new Point(4, 7));
						MyGraphics.DrawLine(p, new Point(8, 11), new Point(4, 7));
					}
					else
					{
						MyGraphics.DrawLine(p, new Point(8, 3), new Point(8, 11));
						MyGraphics.DrawLine(p, new Point(7, 4), new Point(7, 10));
						MyGraphics.DrawLine(p, new Point(6, 5), new Point(6, 9));
						MyGraphics.DrawLine(p, new Point(5, 6), new Point(5, 8));
						MyGraphics.DrawLine(p, new Point(4, 7), new Point(8, 7));
					}
					break;
				// Disabled uses light gray in every visual style, replacing the color chosen
				// above. For a 14x14 rectangle the strokes run from (3,3) to (9,10) and from (9,3)
				// to (3,10), inset 3 at left and top, 5 at right and 4 at bottom.
				case ELTabButtonTypes.Close:
					if (MyControlState == ControlStates.Disabled)
					{
						p.Color = Color.LightGray;
					}
					
					p.Width = 1.6F;
					MyGraphics.DrawLine(p, MyRectangle.Left + 3, MyRectangle.Top + 3, MyRectangle.Right - 5, MyRectangle.Bottom - 4);
					MyGraphics.DrawLine(p, MyRectangle.Right - 5, MyRectangle.Top + 3, MyRectangle.Left + 3, MyRectangle.Bottom - 4);
					break;
			}
			
			// Restores default smoothing so any later drawing on this Graphics is not antialiased.
			MyGraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.Default;


			p.Dispose();
		}
		

		#endregion
	}
}
