using System;
using System.Drawing.Design;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Drawing;

namespace Draterio.Windows.Forms.v1.Common
{
	/// <summary>
	/// Defines the Container Style and aperance.
	/// </summary>
	[Serializable]
	[TypeConverterAttribute(typeof(ContainerStyleConverter))]
	public class ContainerStyle:
		IRefreshable,
		IDefault,
		System.ICloneable
	{
		#region Protected
		protected PaintStyle PBackgroundStyle = new PaintStyle();
		protected BorderStyle PBorderStyle = new BorderStyle();
		protected BackgroundImageStyle PBackgroundImageStyle = new BackgroundImageStyle();
		protected Office2003Schemes POffice2003Scheme = Office2003Schemes.ButtonBar;
		protected Office2007Schemes POffice2007Scheme = Office2007Schemes.ModernBlue;
		protected ControlVisualStyles PVisualStyle = ControlVisualStyles.Office2007;
		protected Cursor PCursor = Cursors.Default;
		#endregion

		#region Constructor
		/// <summary>
		/// Each child style gets this instance as its parent, so a change inside a child reaches
		/// DoRefresh here and is passed upward.
		/// </summary>
		public ContainerStyle()
		{
			PBackgroundStyle.Parent = this;
			PBorderStyle.Parent = this;
			PBackgroundImageStyle.Parent = this;
		}
		#endregion
		
		#region IRefreshable Members
		/// <summary>
		/// Stays null until an owner sets it, and until then refresh requests stop here and have no
		/// effect.
		/// </summary>
		internal IRefreshable Parent;

		/// <summary>
		/// Registers a Refresh request.
		/// </summary>
		public void DoRefresh()
		{
			// Passes the request on to the owner, so a change deep in the style tree redraws the
			// control that holds it.
			if( Parent != null )
			{
				Parent.DoRefresh();
			}
		}

		/// <summary>
		/// Requests a client to refresh the specified area.
		/// </summary>
		/// <param name="RefreshRactangle">A Rectangle that specify the part of the control to be refreshed.</param>
		public void DoRefresh( Rectangle RefreshRactangle )
		{
			if( Parent != null )
			{
				Parent.DoRefresh( RefreshRactangle );
			}
		}
		#endregion

		#region IDefault Members
		/// <summary>
		/// Indicates whether this instance holds the default values.
		/// </summary>
		[Browsable( false )]
		public bool IsDefault
		{
			get
			{
				return ( PBackgroundStyle.IsDefault && PBorderStyle.IsDefault && PBackgroundImageStyle.IsDefault
					&& POffice2003Scheme == Office2003Schemes.ButtonBar && POffice2007Scheme == Office2007Schemes.ModernBlue
					&& PVisualStyle == ControlVisualStyles.Office2007 && PCursor == Cursors.Default );
			}
		}
		#endregion

		#region ICloneable Members
		/// <summary>
		/// Creates a new object that is a copy of the current instance.
		/// </summary>
		/// <returns>A new object that is a copy of this instance.</returns>
		public object Clone()
		{
			ContainerStyle cs = new ContainerStyle();
			// The child styles are cloned so the copy shares none of them, and the setters make
			// the new instance their parent.
			cs.BackgroundImageStyle = ( BackgroundImageStyle ) this.PBackgroundImageStyle.Clone();
			cs.BackgroundStyle = ( PaintStyle ) this.PBackgroundStyle.Clone();
			cs.BorderStyle = ( BorderStyle ) this.PBorderStyle.Clone();
			// The cursor is shared by reference rather than copied.
			cs.Cursor = this.PCursor;
			cs.Office2003Scheme = this.POffice2003Scheme;
			cs.Office2007Scheme = this.POffice2007Scheme;
			cs.VisualStyle = this.PVisualStyle;
			return cs;
		}
		#endregion

		#region Public Properties
		/// <summary>
		/// Indicates the BackgroundStyle of the control.
		/// </summary>
		[Category("Appearance")]
		[Description( "Indicates the BackgroundStyle of the control." )]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PaintStyle BackgroundStyle
		{
			get
			{
				return PBackgroundStyle;
			}
			set
			{
				// The new style is re-parented to this instance so its later changes refresh this
				// container, and a null value throws on the Parent assignment.
				PBackgroundStyle = value;
				PBackgroundStyle.Parent = this;
				this.DoRefresh();
			}
		}

		/// <summary>
		/// By designer convention, the property is written to generated code only when this returns
		/// true.
		/// </summary>
		public bool ShouldSerializeBackgroundStyle()
		{   
			return !PBackgroundStyle.IsDefault;
		}

		/// <summary>
		/// Indicates the BorderStyle of the control.
		/// </summary>
		[Category("Appearance")]
		[Description( "Indicates the BorderStyle of the control." )]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public BorderStyle BorderStyle
		{
			get
			{
				return PBorderStyle;
			}
			set
			{
				// Same rule as BackgroundStyle: the style is re-parented here and then a redraw is
				// requested.
				PBorderStyle = value;
				PBorderStyle.Parent = this;
				this.DoRefresh();
			}
		}

		public bool ShouldSerializeBorderStyle()
		{   
			return !PBorderStyle.IsDefault;
		}

		/// <summary>
		/// Indicates the BackgroundImageStyle of the control.
		/// </summary>
		[Category("Appearance")]
		[Description( "Indicates the BackgroundImageStyle of the control." )]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public BackgroundImageStyle BackgroundImageStyle
		{
			get
			{	
				return PBackgroundImageStyle;
			}
			set
			{
				// Same rule as BackgroundStyle: the style is re-parented here and then a redraw is
				// requested.
				PBackgroundImageStyle = value;
				PBackgroundImageStyle.Parent = this;
				this.DoRefresh();
			}
		}

		public bool ShouldSerializeBackgroundImageStyle()
		{   
			return !PBackgroundImageStyle.IsDefault;
		}

		/// <summary>
		/// Indicates the Office2003 Color Scheme to be used by the control
		/// if VisualStyle is Office2003.
		/// </summary>
		[Category("Appearance")]
		[Description( "Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003." )]
		[DefaultValue( Office2003Schemes.ButtonBar )]
		public Office2003Schemes Office2003Scheme
		{
			get
			{
				return POffice2003Scheme;
			}
			set
			{
				// Every assignment asks for a redraw, even when the value does not change.
				POffice2003Scheme = value;
				this.DoRefresh();
			}
		}

		/// <summary>
		/// Indicates the Office2007 Scheme to be used to draw.
		/// </summary>
		[Category("Appearance")]
		[Description( "Indicates the Office2007 Scheme to be used to draw." )]
		[DefaultValue( Office2007Schemes.ModernBlue )]
		public Office2007Schemes Office2007Scheme
		{
			get
			{
				return POffice2007Scheme;
			}
			set
			{
				POffice2007Scheme = value;
				this.DoRefresh();
			}
		}

		/// <summary>
		/// Indicates the VisualStyle of the Control.
		/// </summary>
		[Category("Appearance")]
		[Description( "Indicates the VisualStyle of the Control." )]
		[DefaultValue( ControlVisualStyles.Office2007 )]
		public ControlVisualStyles VisualStyle
		{
			get
			{
				return PVisualStyle;
			}
			set
			{
				PVisualStyle = value;
				this.DoRefresh();
			}
		}

		/// <summary>
		/// The cursor that appears when mouse passes over the Container.
		/// </summary>
		[Description( "The cursor that appears when mouse passes over the Container." )]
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
			// A custom cursor is serialized, and ResetCursor restores Cursors.Default, which also
			// asks for a redraw.
			return !PCursor.Equals(Cursors.Default);
		}

		public void ResetCursor()
		{
			this.Cursor = Cursors.Default;
		}
		#endregion
	}
}
