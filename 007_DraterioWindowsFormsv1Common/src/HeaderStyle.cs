namespace Draterio.Windows.Forms.v1.Common
{
	using System;
	using System.ComponentModel;
	using System.Windows.Forms;

	/// <summary>
	/// Holds Header's style data.
	/// </summary>
	[Serializable]
	[TypeConverter(typeof(HeaderStyleConverter))]
	public class HeaderStyle: IRefreshable, IDefault, ICloneable
	{
		#region Variables

		/// <summary>
		/// The parent IRefreshable for the header style. 
		/// </summary>
		internal IRefreshable Parent;

		/// <summary>
		/// <see cref="BackgroundStyle"/>
		/// </summary>
		protected PaintStyle PBackgroundStyle = new PaintStyle();

		/// <summary>
		/// <see cref="TextStyle"/>
		/// </summary>
		protected TextStyle PTextStyle = new TextStyle();

		/// <summary>
		/// <see cref="BackgroundImageStyle"/>
		/// </summary>
		protected BackgroundImageStyle PBackgroundImageStyle = new BackgroundImageStyle();

		/// <summary>
		/// <see cref="ForegroundImageStyle"/>
		/// </summary>
		protected ForegroundImageStyle PForegroundImageStyle = new ForegroundImageStyle();

		/// <summary>
		/// <see cref="FlashStyle"/>
		/// </summary>
		protected PaintStyle PFlashStyle = new PaintStyle();

		/// <summary>
		/// <see cref="ButtonStyle"/>
		/// </summary>
		protected HeaderButtonStyle PButtonStyle = new HeaderButtonStyle();



		/// <summary>
		/// <see cref="Height"/>
		/// </summary>
		protected int PHeight = 16;

		/// <summary>
		/// <see cref="Visible"/>
		/// </summary>
		protected bool PVisible = true;

		/// <summary>
		/// <see cref="Cursor"/>
		/// </summary>
		protected Cursor PCursor = Cursors.Default;

		/// <summary>
		/// <see cref="Office2003Scheme"/>
		/// </summary>
		protected Office2003Schemes POffice2003Scheme = Office2003Schemes.TitleBar;

		/// <summary>
		/// <see cref="Office2007Scheme"/>
		/// </summary>
		protected Office2007Schemes POffice2007Scheme = Office2007Schemes.ModernBlue;

		/// <summary>
		/// <see cref="VisualStyle"/>
		/// </summary>
		protected ControlVisualStyles PVisualStyle = ControlVisualStyles.Office2007;

		#endregion


		/// <summary>
		/// Constructor.
		/// </summary>
		public HeaderStyle()
		{
			// Each child style gets this object as its Parent, so a change inside a child reaches
			// DoRefresh here and then travels up to the owning control.
			PBackgroundStyle.Parent = this;
			PTextStyle.Parent = this;
			PBackgroundImageStyle.Parent = this;
			PForegroundImageStyle.Parent = this;
			PButtonStyle.Parent = this;
		}


		/// <summary>
		/// Implements <see cref="IRefreshable.DoRefresh"/>
		/// </summary>
		public void DoRefresh()
		{
			// With no Parent set, for example on a fresh copy that is not yet attached, a refresh
			// request is dropped.
			if (Parent != null)
			{
				Parent.DoRefresh();
			}
		}


		/// <summary>
		/// <see cref="IRefreshable.DoRefresh"/>
		/// </summary>
		public void DoRefresh(System.Drawing.Rectangle RefreshRactangle)
		{
			if (Parent != null)
			{
				Parent.DoRefresh(RefreshRactangle);
			}
		}


		/// <summary>
		/// <see cref="IDefault.IsDefault"/>
		/// </summary>
		[Browsable(false)]
		public bool IsDefault
		{
			get
			{
				// These default checks must stay in step with the field initializers and the
				// DefaultValue attributes: Height 16, Visible true, the default cursor, TitleBar,
				// ModernBlue and Office2007. If any of them drift apart, designer serialization
				// will write or skip the wrong values.
				return this.PBackgroundStyle.IsDefault &&
					   this.PTextStyle.IsDefault &&
					   this.PBackgroundImageStyle.IsDefault &&
					   this.PForegroundImageStyle.IsDefault &&
					   this.PFlashStyle.IsDefault &&
					   this.PButtonStyle.IsDefault &&
					   this.PHeight == 16 &&
					   this.PVisible &&
					   this.PCursor == Cursors.Default &&
					   this.POffice2003Scheme == Office2003Schemes.TitleBar &&
					   this.POffice2007Scheme == Office2007Schemes.ModernBlue &&
					   this.PVisualStyle == ControlVisualStyles.Office2007;
			}
		}


		/// <summary>
		/// Creates duplicate object.
		/// </summary>
		/// <returns>The duplicate.</returns>
		public Object Clone()
		{
			// The copy is built through the public setters. Each setter re-parents a cloned child
			// to the copy, and its DoRefresh does nothing because the copy has no Parent yet.
			HeaderStyle style = new HeaderStyle();

			style.BackgroundImageStyle = (BackgroundImageStyle)PBackgroundImageStyle.Clone();
			style.BackgroundStyle = (PaintStyle)PBackgroundStyle.Clone();
			style.ButtonStyle = (HeaderButtonStyle)PButtonStyle.Clone();
			// The cursor is shared by reference, not copied.
			style.Cursor = PCursor;
			style.FlashStyle = (PaintStyle)PFlashStyle.Clone();
			style.ForegroundImageStyle = (ForegroundImageStyle)PForegroundImageStyle.Clone();
			// Value-type settings are copied straight across.
			style.Height = PHeight;
			style.Office2003Scheme = POffice2003Scheme;
			style.Office2007Scheme = POffice2007Scheme;
			style.TextStyle = (TextStyle)PTextStyle.Clone();
			style.Visible = PVisible;
			style.VisualStyle = PVisualStyle;

			return style;
		}


		#region UI Properties

		/// <summary>
		/// Indicates the Height.
		/// </summary>
		[Description("Indicates the Height.")]
		[DefaultValue(16)]
		public int Height
		{
			get { return this.PHeight; }
			// No range check is applied here, so zero or a negative height is stored as given.
			// Every setter triggers a refresh of the parent chain.
			set { this.PHeight = value; DoRefresh(); }
		}


		/// <summary>
		/// Indicates the Visibility.
		/// </summary>
		[Description("Indicates the Visibility.")]
		[DefaultValue(true)]
		public bool Visible
		{
			get { return this.PVisible; }
			set { this.PVisible = value; DoRefresh(); }
		}


		/// <summary>
		/// The cursor that appears when mouse passes over the Header.
		/// </summary>
		[Description("The cursor that appears when mouse passes over the Header.")]
		public Cursor Cursor
		{
			get { return this.PCursor; }
			set { this.PCursor = value; DoRefresh(); }
		}


		/// <summary>
		/// Cursor cannot be given as a DefaultValue constant, so this method and ResetCursor tell
		/// the designer when to write the cursor and how to restore it.
		/// </summary>
		public bool ShouldSerializeCursor()
		{
			// The cursor must not be null, because calling Equals on a null value throws.
			return !(this.PCursor.Equals(Cursors.Default));
		}


		public void ResetCursor()
		{
			// This goes through the setter so the reset also refreshes the header.
			this.Cursor = Cursors.Default;
		}


		/// <summary>
		/// Indicates the BackgroundStyle of the Header.
		/// </summary>
		[Description("Indicates the BackgroundStyle of the Header.")]
		[Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PaintStyle BackgroundStyle
		{
			get { return this.PBackgroundStyle; }
			// The new value replaces the old object and is re-parented to this header. A null
			// value throws at the Parent assignment.
			set { this.PBackgroundStyle = value; this.PBackgroundStyle.Parent = this; DoRefresh(); }
		}


		/// <summary>
		/// Nested styles are serialized as Content, so this keeps the designer from writing a style
		/// that still holds only default values.
		/// </summary>
		public bool ShouldSerializeBackgroundStyle()
		{
			return !(this.PBackgroundStyle.IsDefault);
		}


		/// <summary>
		/// Indicates the TextStyle of the Header.
		/// </summary>
		[Description("Indicates the TextStyle of the Header.")]
		[Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public TextStyle TextStyle
		{
			get { return this.PTextStyle; }
			// The new text style is re-parented so that its changes refresh this header.
			set { this.PTextStyle = value; this.PTextStyle.Parent = this; DoRefresh(); }
		}


		public bool ShouldSerializeTextStyle()
		{
			return !(this.PTextStyle.IsDefault);
		}


		/// <summary>
		/// Indicates the BackgroundImageStyle of the Header.
		/// </summary>
		[Description("Indicates the BackgroundImageStyle of the Header.")]
		[Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public BackgroundImageStyle BackgroundImageStyle
		{
			get { return this.PBackgroundImageStyle; }
			// Re-parenting keeps the refresh chain intact after the background image style is
			// replaced.
			set { this.PBackgroundImageStyle = value; this.PBackgroundImageStyle.Parent = this; DoRefresh(); }
		}


		public bool ShouldSerializeBackgroundImageStyle()
		{
			return !(this.PBackgroundImageStyle.IsDefault);
		}


		/// <summary>
		/// Indicates the ForegroundImageStyle of the Header.
		/// </summary>
		[Description("Indicates the ForegroundImageStyle of the Header.")]
		[Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ForegroundImageStyle ForegroundImageStyle
		{
			get { return this.PForegroundImageStyle; }
			// Re-parenting keeps the refresh chain intact after the foreground image style is
			// replaced.
			set { this.PForegroundImageStyle = value; this.PForegroundImageStyle.Parent = this; DoRefresh(); }
		}


		public bool ShouldSerializeForegroundImageStyle()
		{
			return !(this.PForegroundImageStyle.IsDefault);
		}


		/// <summary>
		/// Indicates the FlashStyle of the Header.
		/// </summary>
		[Description("Indicates the FlashStyle of the Header.")]
		[Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PaintStyle FlashStyle
		{
			get { return this.PFlashStyle; }
			// FlashStyle is re-parented when assigned through this setter.
			set { this.PFlashStyle = value; this.PFlashStyle.Parent = this; DoRefresh(); }
		}


		public bool ShouldSerializeFlashStyle()
		{
			return !(this.PFlashStyle.IsDefault);
		}


		/// <summary>
		/// Indicates the ButtonStyle of the Header.
		/// </summary>
		[Description("Indicates the ButtonStyle of the Header.")]
		[Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public HeaderButtonStyle ButtonStyle
		{
			get { return this.PButtonStyle; }
			// Re-parenting keeps the refresh chain intact after the button style is replaced.
			set { this.PButtonStyle = value; this.PButtonStyle.Parent = this; DoRefresh(); }
		}


		public bool ShouldSerializeButtonStyle()
		{
			return !(this.PButtonStyle.IsDefault);
		}


		/// <summary>
		/// Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.
		/// </summary>
		[Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.")]
		[DefaultValue(Office2003Schemes.TitleBar)]
		[Category("Appearance")]
		public Office2003Schemes Office2003Scheme
		{
			get { return this.POffice2003Scheme; }
			// The Office 2003 scheme is stored whatever the current VisualStyle is. It only
			// matters when VisualStyle is Office2003.
			set { this.POffice2003Scheme = value; DoRefresh(); }
		}


		/// <summary>
		/// Indicates the Office2007 Scheme to be used to draw.
		/// </summary>
		[Description("Indicates the Office2007 Scheme to be used to draw.")]
		[DefaultValue(Office2007Schemes.ModernBlue)]
		[Category("Appearance")]
		public Office2007Schemes Office2007Scheme
		{
			get { return this.POffice2007Scheme; }
			set { this.POffice2007Scheme = value; DoRefresh(); }
		}


		/// <summary>
		/// Indicates the VisualStyle of the Control.
		/// </summary>
		[Description("Indicates the VisualStyle of the Control.")]
		[DefaultValue(ControlVisualStyles.Office2007)]
		[Category("Appearance")]
		public ControlVisualStyles VisualStyle
		{
			get { return this.PVisualStyle; }
			// Changing the visual style triggers a refresh, but the stored scheme values are left
			// as they are.
			set { this.PVisualStyle = value; DoRefresh(); }
		}

		#endregion 
	}
}
