using Draterio.Windows.Forms.v1.Common;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using BorderStyle = Draterio.Windows.Forms.v1.Common.BorderStyle;
namespace Draterio.Windows.Forms.v1.ListLib
{
	/// <summary>
	/// Indicates the Styles for drawing the TimeLineListItems
	/// </summary>
	[Serializable(), TypeConverter(typeof(LLTimeLineListItemStyleConverter))]
	public class LLTimeLineListItemStyle : IRefreshable, IDefault
	{
		/// <summary>
		/// Indicates the Parent of the Object
		/// </summary>
		internal IRefreshable Parent;
		/// <summary>
		/// Indicates the BackgroundStyle of the Item.
		/// </summary>
		protected PaintStyle PBackgroundStyle = new PaintStyle();

		/// <summary>
		/// Indicates the BorderStyle of the Item.
		/// </summary>
		protected BorderStyle PBorderStyle = new BorderStyle();
		/// <summary>
		/// Indicates the ImageStyle of the Item.
		/// </summary>
		protected ForegroundImageStyle PImageStyle = new ForegroundImageStyle();
		/// <summary>
		/// Indicates the TextStyle of the Item.
		/// </summary>
		protected TextStyle PTextStyle = new TextStyle();
		/// <summary>
		/// Indicates the Visibility of the Text on Item.
		/// </summary>
		protected bool PTextVisible = true;
		/// <summary>
		/// Indicates the Visibility of the Image on Item.
		/// </summary>
		protected bool PImageVisible = true;
		/// <summary>
		/// Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.
		/// </summary>
		protected Office2003Schemes POffice2003Scheme = Office2003Schemes.Blue;
		/// <summary>
		/// Indicates the Office2007 Scheme to be used to draw the Control.
		/// </summary>
		protected Office2007Schemes POffice2007Scheme = Office2007Schemes.Blue;
		/// <summary>
		/// Indicates the VisualStyle of the Control.
		/// </summary>
		protected ControlVisualStyles PVisualStyle = ControlVisualStyles.Office2003;
		/// <summary>
		/// Indicates the StateStyles of the Item.
		/// </summary>
		protected LLTimeLineListItemStateStyles PStateStyles = new LLTimeLineListItemStateStyles();
		/// <summary>
		/// The cursor that appears when mouse passes over the Item.
		/// </summary>
		protected Cursor PCursor = Cursors.SizeAll;
		/// <summary>
		/// Creates a new Instance
		/// </summary>
		public LLTimeLineListItemStyle()
		{
			// All five child styles must point here; a child without this link changes silently
			// without redrawing.
			PBackgroundStyle.Parent = this;
			PBorderStyle.Parent = this;
			PImageStyle.Parent = this;
			PTextStyle.Parent = this;
			PStateStyles.Parent = this;
		}
		/// <summary>
		/// Refreshes the Control
		/// </summary>
		public void DoRefresh()
		{
			if (Parent != null)
				Parent.DoRefresh();
		}
		/// <summary>
		/// Refreshes the Control
		/// </summary>
		/// <param name="RefreshRactangle">Indicates the Portion to be Refreshed</param>
		public void DoRefresh(Rectangle RefreshRactangle)
		{
			if (Parent != null)
				Parent.DoRefresh(RefreshRactangle);
		}
		/// <summary>
		/// Indicates the State is Default
		/// </summary>
		[Browsable(false)]
		public bool IsDefault
		{
			get
			{
				// Every default in this check must match its field initialiser and its
				// DefaultValue attribute, or the designer will save or skip values wrongly.
				return PBackgroundStyle.IsDefault && PBorderStyle.IsDefault && PImageStyle.IsDefault && PTextStyle.IsDefault && POffice2007Scheme == Office2007Schemes.Blue && POffice2003Scheme == Office2003Schemes.Blue && PVisualStyle == ControlVisualStyles.Office2003 && PTextVisible == true && PImageVisible == true && PStateStyles.IsDefault && PCursor.Equals(Cursors.SizeAll);
			}
		}
		/// <summary>
		/// Indicates the BackgroundStyle of the Item.
		/// </summary>
		[Description("Indicates the BackgroundStyle of the Item.")]
		[Category("Appearance")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PaintStyle BackgroundStyle
		{
			get { return PBackgroundStyle; }
			// A null value throws when the parent is set, before any refresh takes place.
			set { PBackgroundStyle = value; PBackgroundStyle.Parent = this; DoRefresh(); }
		}
		public bool ShouldSerializeBackgroundStyle()
		{
			return !PBackgroundStyle.IsDefault;
		}
		/// <summary>
		/// Indicates the BorderStyle of the Item.
		/// </summary>
		[Description("Indicates the BorderStyle of the Item.")]
		[Category("Appearance")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public BorderStyle BorderStyle
		{
			get { return PBorderStyle; }
			set { PBorderStyle = value; PBorderStyle.Parent = this; DoRefresh(); }
		}
		public bool ShouldSerializeBorderStyle()
		{
			return !PBorderStyle.IsDefault;
		}
		/// <summary>
		/// Indicates the ImageStyle of the Item.
		/// </summary>
		[Description("Indicates the ImageStyle of the Item.")]
		[Category("Appearance")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ForegroundImageStyle ImageStyle
		{
			get { return PImageStyle; }
			set { PImageStyle = value; PImageStyle.Parent = this; DoRefresh(); }
		}
		public bool ShouldSerializeImageStyle()
		{
			return !PImageStyle.IsDefault;
		}
		/// <summary>
		/// Indicates the TextStyle of the Item.
		/// </summary>
		[Description("Indicates the TextStyle of the Item.")]
		[Category("Appearance")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public TextStyle TextStyle
		{
			get { return PTextStyle; }
			set { PTextStyle = value; PTextStyle.Parent = this; DoRefresh(); }
		}
		public bool ShouldSerializeTextStyle()
		{
			return !PTextStyle.IsDefault;
		}
		/// <summary>
		/// Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.
		/// </summary>
		[DefaultValue(Office2003Schemes.Blue)]
		[Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.")]
		[Category("Appearance")]
		public Office2003Schemes Office2003Scheme
		{
			get { return POffice2003Scheme; }
			// Plain values rely on DefaultValue for serialization instead of a ShouldSerialize
			// method.
			set { POffice2003Scheme = value; DoRefresh(); }
		}
		/// <summary>
		/// Indicates the Office2007 Scheme to be used to draw the Control.
		/// </summary>
		[DefaultValue(Office2007Schemes.Blue)]
		[Description("Indicates the Office2007 Scheme to be used to draw the Control.")]
		[Category("Appearance")]
		public Office2007Schemes Office2007Scheme
		{
			get { return POffice2007Scheme; }
			set { POffice2007Scheme = value; DoRefresh(); }
		}
		/// <summary>
		/// Indicates the VisualStyle of the Control.
		/// </summary>
		[DefaultValue(ControlVisualStyles.Office2003)]
		[Description("Indicates the VisualStyle of the Control.")]
		[Category("Appearance")]
		public ControlVisualStyles VisualStyle
		{
			get { return PVisualStyle; }
			set { PVisualStyle = value; DoRefresh(); }
		}
		/// <summary>
		/// Indicates the Visibility of the Text on Item.
		/// </summary>
		[DefaultValue(true)]
		[Description("Indicates the Visibility of the Text on Item.")]
		public bool TextVisible
		{
			get { return PTextVisible; }
			set { PTextVisible = value; DoRefresh(); }
		}
		/// <summary>
		/// Indicates the Visibility of the Image on Item.
		/// </summary>
		[DefaultValue(true)]
		[Description("Indicates the Visibility of the Image on Item.")]
		public bool ImageVisible
		{
			get { return PImageVisible; }
			set { PImageVisible = value; DoRefresh(); }
		}
		/// <summary>
		/// Indicates the StateStyles of the Item.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Indicates the StateStyles of the Item.")]
		[Category("Appearance")]
		public LLTimeLineListItemStateStyles StateStyles
		{
			get { return PStateStyles; }
			set { PStateStyles = value; PStateStyles.Parent = this; DoRefresh(); }
		}
		public bool ShouldSerializeStateStyles()
		{
			return !PStateStyles.IsDefault;
		}
		/// <summary>
		/// The cursor that appears when mouse passes over the Item.
		/// </summary>
		[Description("The cursor that appears when mouse passes over the Item.")]
		[Category("Appearance")]
		public Cursor Cursor
		{
			get { return PCursor; }
			// Changing the cursor also triggers a redraw through the parent chain.
			set { PCursor = value; DoRefresh(); }
		}
		public bool ShouldSerializeCursor()
		{
			// The cursor is compared with Cursors.SizeAll, so only a different cursor is written
			// to the designer code.
			return !PCursor.Equals(Cursors.SizeAll);
		}
		public void ResetCursor()
		{
			// The assignment goes through the property so that a reset also refreshes.
			Cursor = Cursors.SizeAll;
		}
	}
}
