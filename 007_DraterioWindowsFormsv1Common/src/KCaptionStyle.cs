using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows;
using System.Windows.Forms.Design;
namespace Draterio.Windows.Forms.v1.Common
{
	/// <summary>
	/// An enumeration containing the list of sides.
	/// </summary>
	public enum SideAlignment
	{
		/// <summary>
		/// Indicates the Left side.
		/// </summary>
		Left,
		/// <summary>
		/// Indicates the Right side.
		/// </summary>
		Right,
		/// <summary>
		/// Indicates the Top side.
		/// </summary>
		Top,
		/// <summary>
		/// Indicates the Bottom side.
		/// </summary>
		Bottom
	}

	/// <summary>
	/// Provides a class to specify the design time configurations for a single Caption.
	/// </summary>
	[Serializable, TypeConverter(typeof(CaptionStyleConverter))]
	public class CaptionStyle : IRefreshable , IDisposable, IDefault 
	{
		/// <summary>
		/// Set by the owner. Refresh requests from here and from the nested styles go up through
		/// it.
		/// </summary>
		internal IRefreshable Parent;

		protected PaintStyle PBackgroundStyle = new PaintStyle();
		protected TextStyle PTextStyle = new TextStyle();
		protected BorderStyle PBorderStyle = new BorderStyle();
		protected BackgroundImageStyle PBackgroundImageStyle = new BackgroundImageStyle();
		protected ForegroundImageStyle PForegroundImageStyle = new ForegroundImageStyle();
		protected StateStyles PStateStyles = new StateStyles();
		protected SignImageStyle PSignImageStyle = new SignImageStyle();
		protected PaintStyle PFlashStyle = new PaintStyle();
		/// <summary>
		/// These initial values must match the DefaultValue attributes and the checks in IsDefault.
		/// Otherwise properties would be serialized or skipped wrongly.
		/// </summary>
		protected int PCaptionSize = 80;
		protected bool PVisible = true;
		protected Cursor PCursor = Cursors.Default;
		protected SideAlignment PCaptionAlignment = SideAlignment.Left;		

		protected Office2003Schemes POffice2003Scheme = Office2003Schemes.TitleBar;
		protected Office2007Schemes POffice2007Scheme = Office2007Schemes.ModernBlue;


		/// <summary>
		/// Initializes a new Instance of the <see cref="CaptionStyle"/> class.
		/// </summary>
		public CaptionStyle ()
		{
			// Each nested style gets this instance as its parent, so changes inside it reach
			// DoRefresh.
			this.PBackgroundStyle.Parent = this;
			this.PTextStyle.Parent = this;
			this.PBorderStyle.Parent = this;
			this.PBackgroundImageStyle.Parent = this;
			this.PForegroundImageStyle.Parent = this;
			this.PStateStyles.Parent = this;
			this.PSignImageStyle.Parent = this;
			this.PFlashStyle.Parent = this;

            // The caption text starts as MiddleLeft rather than the TextStyle's own initial value.
            PTextStyle.TextAlign = ContentAlignment.MiddleLeft;
		}

		/// <summary>
		/// Invokes the Refresh function.
		/// </summary>
		public void DoRefresh ()
		{
			// Without a parent, a refresh request does nothing.
			if (this.Parent != null)
				this.Parent.DoRefresh ();
		}

		/// <summary>
		/// Invokes the Refresh function.
		/// </summary>
		/// <param name="RefreshRactangle">A rectangle that specifies the area that need to refresh.</param>
		public void DoRefresh (Rectangle RefreshRactangle)
		{
			if (this.Parent != null)
				this.Parent.DoRefresh (RefreshRactangle);
		}

		/// <summary>
		/// Used to free resources.
		/// </summary>
		public void Dispose ()
		{
			// Disposes every nested style this instance currently holds, including ones assigned
			// through the setters.
			this.PBackgroundStyle.Dispose ();
			this.PTextStyle.Dispose ();
			this.PBorderStyle.Dispose ();
			this.PBackgroundImageStyle.Dispose ();
			this.PForegroundImageStyle.Dispose ();
			this.PStateStyles.Dispose ();
			this.PSignImageStyle.Dispose ();
			this.PFlashStyle.Dispose ();
		}

		/// <summary>
		/// Indicates all the properties inside the instance having the default value.
		/// </summary>
		[Browsable (false)]
		public bool IsDefault
		{
			get
			{
				// True only when every nested style reports default and each simple field equals
				// its initial value. If a new field is added, it needs a term here too.
				return this.PBackgroundStyle.IsDefault && this.PTextStyle.IsDefault && this.PBorderStyle.IsDefault && this.PBackgroundImageStyle.IsDefault && this.PForegroundImageStyle.IsDefault && this.PStateStyles.IsDefault && this.PSignImageStyle.IsDefault && this.PFlashStyle.IsDefault
					&& this.PCaptionSize == 80 && this.PVisible == true && this.PCursor == Cursors.Default && this.PCaptionAlignment == SideAlignment.Left && this.POffice2003Scheme == Office2003Schemes.TitleBar && this.POffice2007Scheme == Office2007Schemes.ModernBlue;
			}
		}

		/// <summary>
		/// Indicates the design time visibility of the caption.
		/// </summary>
		[DefaultValue (true), Description ("Indicates the Visibility.")]
		public bool Visible
		{
			get
			{
				return this.PVisible;
			}
			set
			{
				this.PVisible = value;
				this.DoRefresh ();
			}
		}

		/// <summary>
		/// Indicates the side of the control where to draw the Caption bar.
		/// </summary>
		[DefaultValue (SideAlignment.Left) , Description ("Indicates the Visibility.")]
		public SideAlignment CaptionAlignment
		{
			get
			{
				return this.PCaptionAlignment;
			}
			set
			{
				this.PCaptionAlignment = value;
				this.DoRefresh ();
			}
		}

		/// <summary>
		/// A System.Windows.Forms.Cursor object that represents the design time cursor of the Caption.
		/// </summary>
		[Description ("The cursor that appears when mouse passes over the caption.")]
		public Cursor Cursor
		{
			get
			{
				return this.PCursor;
			}
			set
			{
				this.PCursor = value;
				this.DoRefresh ();
			}
		}

		/// <summary>
		/// [For internal use].
		/// </summary>
		/// <returns>[For internal use].</returns>
		public bool ShouldSerializeCursor ()
		{
			// The cursor is serialized only when it differs from Cursors.Default, which
			// ResetCursor restores.
			return !this.PCursor.Equals (Cursors.Default);
		}

		/// <summary>
		/// [For internal use].
		/// </summary>
		public void ResetCursor ()
		{
			this.Cursor = Cursors.Default;
		}

		/// <summary>
		/// Indicates the size of the Caption to be drawn.
		/// </summary>
		[DefaultValue (80) , Description ("Indicates the size of the Caption to be drawn.")]
		public int CaptionSize
		{
			get
			{
				return this.PCaptionSize;
			}
			set
			{
				// The value is stored without any range check, and every set triggers a refresh.
				this.PCaptionSize = value;
				this.DoRefresh ();
			}
		}

		/// <summary>
		/// Indicates the BorderStyle of the control.
		/// </summary>
		[Category ("Appearance") , DesignerSerializationVisibility (DesignerSerializationVisibility.Content) , Description ("Indicates the BorderStyle of the control.")]
		public BorderStyle BorderStyle
		{
			get
			{
				return this.PBorderStyle;
			}
			set
			{
				this.PBorderStyle = value;
				// Replacing a nested style re-parents the new one, so its changes still cause
				// refreshes. The replaced instance is not disposed here.
				this.PBorderStyle.Parent = this;
				this.DoRefresh ();
			}
		}

		/// <summary>
		/// [For internal use]
		/// </summary>
		/// <returns>[For internal use]</returns>
		public bool ShouldSerializeBorderStyle ()
		{
			// Content-serialized nested styles are written only when they differ from their
			// defaults.
			return !this.PBorderStyle.IsDefault;
		}

		/// <summary>
		/// Indicates the BackgroundStyle of the control.
		/// </summary>
		[Category ("Appearance") , DesignerSerializationVisibility (DesignerSerializationVisibility.Content) , Description ("Indicates the BackgroundStyle of the control.")]
		public PaintStyle BackgroundStyle
		{
			get
			{
				return this.PBackgroundStyle;
			}
			set
			{
				this.PBackgroundStyle = value;
				this.PBackgroundStyle.Parent = this;
				this.DoRefresh ();
			}
		}

		/// <summary>
		/// [For internal use]
		/// </summary>
		/// <returns>[For internal use]</returns>
		public bool ShouldSerializeBackgroundStyle ()
		{
			return !this.PBackgroundStyle.IsDefault;
		}

		/// <summary>
		/// Indicates the TextStyle of the control.
		/// </summary>
		[Category ("Appearance") , DesignerSerializationVisibility (DesignerSerializationVisibility.Content) , Description ("Indicates the TextStyle of the control.")]
		public TextStyle TextStyle
		{
			get
			{
				return this.PTextStyle;
			}
			set
			{
				this.PTextStyle = value;
				this.PTextStyle.Parent = this;
				this.DoRefresh ();
			}
		}

		/// <summary>
		/// [For internal use]
		/// </summary>
		/// <returns>[For internal use]</returns>
		public bool ShouldSerializeTextStyle ()
		{
			return !this.PTextStyle.IsDefault;
		}

		/// <summary>
		/// Indicates the BackgroundImageStyle of the control.
		/// </summary>
		[Category ("Appearance") , DesignerSerializationVisibility (DesignerSerializationVisibility.Content) , Description ("Indicates the BackgroundImageStyle of the control.")]
		public BackgroundImageStyle BackgroundImageStyle
		{
			get
			{
				return this.PBackgroundImageStyle;
			}
			set
			{
				this.PBackgroundImageStyle = value;
				this.PBackgroundImageStyle.Parent = this;
				this.DoRefresh ();
			}
		}

		/// <summary>
		/// [For internal use]
		/// </summary>
		/// <returns>[For internal use]</returns>
		public bool ShouldSerializeBackgroundImageStyle ()
		{
			return !this.PBackgroundImageStyle.IsDefault;
		}

		/// <summary>
		/// Indicates the ForegroundImageStyle of the control.
		/// </summary>
		[Category ("Appearance") , DesignerSerializationVisibility (DesignerSerializationVisibility.Content) , Description ("Indicates the ForegroundImageStyle of the control.")]
		public ForegroundImageStyle ForegroundImageStyle
		{
			get
			{
				return this.PForegroundImageStyle;
			}
			set
			{
				this.PForegroundImageStyle = value;
				this.PForegroundImageStyle.Parent = this;
				this.DoRefresh ();
			}
		}

		/// <summary>
		/// [For internal use]
		/// </summary>
		/// <returns>[For internal use]</returns>
		public bool ShouldSerializeForegroundImageStyle ()
		{
			return !this.PForegroundImageStyle.IsDefault;
		}

		/// <summary>
		/// Indicates the StateStyles of the control.
		/// </summary>
		[Category ("Appearance") , DesignerSerializationVisibility (DesignerSerializationVisibility.Content) , Description ("Indicates the StateStyles of the control.")]
		public StateStyles StateStyles
		{
			get
			{
				return this.PStateStyles;
			}
			set
			{
				this.PStateStyles = value;
				this.PStateStyles.Parent = this;
				this.DoRefresh ();
			}
		}

		/// <summary>
		/// [For internal use]
		/// </summary>
		/// <returns>[For internal use]</returns>
		public bool ShouldSerializeStateStyles ()
		{
			return !this.PStateStyles.IsDefault;
		}

		/// <summary>
		/// Indicates the SignImageStyle of the Control.
		/// </summary>
		[Category ("Appearance") , DesignerSerializationVisibility (DesignerSerializationVisibility.Content) , Description ("Indicates the SignImageStyle of the Control.")]
		public SignImageStyle SignImageStyle
		{
			get
			{
				return this.PSignImageStyle;
			}
			set
			{
				this.PSignImageStyle = value;
				this.PSignImageStyle.Parent = this;
				this.DoRefresh ();
			}
		}

		/// <summary>
		/// [For internal use]
		/// </summary>
		/// <returns>[For internal use]</returns>
		public bool ShouldSerializeSignImageStyle ()
		{
			return !this.PSignImageStyle.IsDefault;
		}

		/// <summary>
		/// Indicates the FlashStyle of the Caption.
		/// </summary>
		[Category ("Appearance") , DesignerSerializationVisibility (DesignerSerializationVisibility.Content) , Description ("Indicates the FlashStyle of the Caption.")]
		public PaintStyle FlashStyle
		{
			get
			{
				return this.PFlashStyle;
			}
			set
			{
				this.PFlashStyle = value;
				this.PFlashStyle.Parent = this;
				this.DoRefresh ();
			}
		}
		/// <summary>
		/// [For internal use]
		/// </summary>
		/// <returns>[For internal use].</returns>
		public bool ShouldSerializeSignFlashStyle ()
		{
			return !this.PFlashStyle.IsDefault;
		}

        /// <summary>
        /// Indicates the Office2003 scheme that need to be applied to the control when VisualStyle is set to Office2003
        /// </summary>
        [Category("Appearance"), DefaultValue(Office2003Schemes.TitleBar), Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.")]
        public Office2003Schemes Office2003Scheme
        {
            get
            {
                return this.POffice2003Scheme;
            }
            set
            {
                this.POffice2003Scheme = value;
                this.DoRefresh();
            }
        }

        /// <summary>
        /// Indicates the Office2007 scheme that need to be applied to the control when VisualStyle is set to Office2007
        /// </summary>
        [Category("Appearance"), DefaultValue(Office2007Schemes.ModernBlue), Description("Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007.")]
        public Office2007Schemes Office2007Scheme
        {
            get
            {
                return this.POffice2007Scheme;
            }
            set
            {
                this.POffice2007Scheme = value;
                this.DoRefresh();
            }
        }
	}
}
