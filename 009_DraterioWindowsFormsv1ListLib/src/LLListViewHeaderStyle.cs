using Draterio.Windows.Forms.v1.Common;
using System;
using System.ComponentModel;
using System.Drawing;
namespace Draterio.Windows.Forms.v1.ListLib
{
	/// <summary>
	/// Indicates the Styles for drawing the whole List-Header
	/// </summary>
	[Serializable(), TypeConverter(typeof(LLListViewHeaderStyleConverter))]
	public class LLListViewHeaderStyle : IRefreshable, IDefault
	{
		/// <summary>
		/// Indicates the Parent of the Object
		/// </summary>
		internal IRefreshable Parent;
		/// <summary>
		/// Indicates the BackgroundStyle of the Header.
		/// </summary>
		protected PaintStyle PBackgroundStyle = new PaintStyle();
		/// <summary>
		/// Indicates the Color of the Border to be drawn.
		/// </summary>
		protected Color PBorderColor = SystemColors.ActiveCaption;
		/// <summary>
		/// Indicates the StateStyles of the Header.
		/// </summary>
		protected LLListViewHeaderStateStyles PStateStyles = new LLListViewHeaderStateStyles();
		/// <summary>
		/// Creates a new Instance
		/// </summary>
		public LLListViewHeaderStyle()
		{
			// The parent links let background and state changes climb the chain to the owning
			// control.
			PBackgroundStyle.Parent = this;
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
				// This must use the same default as ShouldSerializeBorderColor and
				// ResetBorderColor; changing one of them alone would make the designer save or
				// reset inconsistently.
				return PBackgroundStyle.IsDefault && PBorderColor == SystemColors.ActiveCaption && PStateStyles.IsDefault;
			}
		}
		/// <summary>
		/// Indicates the BackgroundStyle of the Header.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Indicates the BackgroundStyle of the Header.")]
		[Category("Appearance")]
		public PaintStyle BackgroundStyle
		{
			get { return PBackgroundStyle; }
			set { PBackgroundStyle = value; PBackgroundStyle.Parent = this; DoRefresh(); }
		}
		public bool ShouldSerializeBackgroundStyle()
		{
			return !PBackgroundStyle.IsDefault;
		}
		/// <summary>
		/// Indicates the Color of the Border to be drawn.
		/// </summary>
		[Description("Indicates the Color of the Border to be drawn.")]
		[Category("Appearance")]
		public Color BorderColor
		{
			get { return PBorderColor; }
			// Colour changes redraw at once, while the setter below for StateStyles does not.
			set { PBorderColor = value; DoRefresh(); }
		}
		public bool ShouldSerializeBorderColor()
		{
			return !PBorderColor.Equals(SystemColors.ActiveCaption);
		}
		public void ResetBorderColor()
		{
			// The assignment goes through the property so that a reset also redraws.
			BorderColor = SystemColors.ActiveCaption;
		}
		/// <summary>
		/// Indicates the StateStyles of the Header.
		/// </summary>
		[Category("Appearance")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Indicates the StateStyles of the Header.")]
		public LLListViewHeaderStateStyles StateStyles
		{
			get { return PStateStyles; }
			// Unlike the other style setters, this one neither sets the parent link nor refreshes,
			// so changes inside a newly assigned value do not reach the control.
			set { PStateStyles = value; }
		}
		public bool ShouldSerializeStateStyles()
		{
			return !PStateStyles.IsDefault;
		}
	}
}
