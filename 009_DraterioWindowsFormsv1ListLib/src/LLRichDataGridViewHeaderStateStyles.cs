using Draterio.Windows.Forms.v1.Common;
using System;
using System.ComponentModel;
using System.Drawing;
namespace Draterio.Windows.Forms.v1.ListLib
{
	/// <summary>
	/// Control-wide styles for the Header State
	/// </summary>
	[Serializable(), TypeConverter(typeof(LLRichDataGridViewHeaderStateStylesConverter))]
	public class LLRichDataGridViewHeaderStateStyles : IRefreshable, IDefault, ICloneable
	{
		/// <summary>
		/// Indicates the Parent of the Object
		/// </summary>
		internal IRefreshable Parent;
		/// <summary>
		/// Indicates the Style that will be applied when Hover.
		/// </summary>
		private LLRichDataGridViewHeaderStateStyle PHoverStyle = new LLRichDataGridViewHeaderStateStyle();
		/// <summary>
		/// Indicates the Style that will be applied when Pressed.
		/// </summary>
		private LLRichDataGridViewHeaderStateStyle PPressedStyle = new LLRichDataGridViewHeaderStateStyle();
		/// <summary>
		/// Indicates the Style that will be applied when Disabled.
		/// </summary>
		private LLRichDataGridViewHeaderStateStyle PDisabledStyle = new LLRichDataGridViewHeaderStateStyle();
		/// <summary>
		/// Indicates the Style that will be applied when Selected.
		/// </summary>
		private LLRichDataGridViewHeaderStateStyle PSelectedStyle = new LLRichDataGridViewHeaderStateStyle();
		/// <summary>
		/// Creates a new Instance
		/// </summary>
		public LLRichDataGridViewHeaderStateStyles()
		{
			// Each child style reports its changes through this instance, so the parent link must
			// be set before any child can forward a refresh to the owning control.
			PHoverStyle.Parent = this;
			PPressedStyle.Parent = this;
			PDisabledStyle.Parent = this;
			PSelectedStyle.Parent = this;
		}
		/// <summary>
		/// Refreshes the Control
		/// </summary>
		public void DoRefresh()
		{
			// Until this object is attached to a control, Parent is null and a change redraws
			// nothing.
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
				// The whole group counts as default only when all four state styles are default,
				// so a single changed state makes the designer save the group.
				return PHoverStyle.IsDefault && PPressedStyle.IsDefault && PDisabledStyle.IsDefault && PSelectedStyle.IsDefault;
			}
		}
		/// <summary>
		/// Clones the Instance
		/// </summary>
		/// <returns>An exact clone of the instance.</returns>
		public object Clone()
		{
			// The new instance's own children are replaced by the clones below, and each setter
			// links the clone back to the result rather than to this instance.
			LLRichDataGridViewHeaderStateStyles Result = new LLRichDataGridViewHeaderStateStyles();
			// Each setter also calls DoRefresh, but the result has no Parent yet, so cloning
			// triggers no redraw.
			Result.DisabledStyle = (LLRichDataGridViewHeaderStateStyle)PDisabledStyle.Clone();
			Result.HoverStyle = (LLRichDataGridViewHeaderStateStyle)PHoverStyle.Clone();
			Result.PressedStyle = (LLRichDataGridViewHeaderStateStyle)PPressedStyle.Clone();
			Result.SelectedStyle = (LLRichDataGridViewHeaderStateStyle)PSelectedStyle.Clone();
			return Result;
		}
		/// <summary>
		/// Indicates the Style that will be applied when Hover.
		/// </summary>
		[Description("Indicates the Style that will be applied when Hover.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public LLRichDataGridViewHeaderStateStyle HoverStyle
		{
			get { return PHoverStyle; }
			// A null value throws here, because the new style must take this instance as its
			// parent before the refresh.
			set { PHoverStyle = value; PHoverStyle.Parent = this; DoRefresh(); }
		}
		/// <summary>
		/// The designer calls this by naming convention and saves HoverStyle only when it differs
		/// from its default.
		/// </summary>
		public bool ShouldSerializeHoverStyle()
		{
			// Together with the Content visibility, the designer writes the changed values into
			// the existing style rather than creating a new one.
			return !PHoverStyle.IsDefault;
		}
		/// <summary>
		/// Indicates the Style that will be applied when Pressed.
		/// </summary>
		[Description("Indicates the Style that will be applied when Pressed.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public LLRichDataGridViewHeaderStateStyle PressedStyle
		{
			get { return PPressedStyle; }
			// The parent link is set before the refresh so later changes inside the new style keep
			// reaching the control.
			set { PPressedStyle = value; PPressedStyle.Parent = this; DoRefresh(); }
		}
		public bool ShouldSerializePressedStyle()
		{
			return !PPressedStyle.IsDefault;
		}
		/// <summary>
		/// Indicates the Style that will be applied when Disabled.
		/// </summary>
		[Description("Indicates the Style that will be applied when Disabled.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public LLRichDataGridViewHeaderStateStyle DisabledStyle
		{
			get { return PDisabledStyle; }
			// The parent link is set before the refresh so later changes inside the new style keep
			// reaching the control.
			set { PDisabledStyle = value; PDisabledStyle.Parent = this; DoRefresh(); }
		}
		public bool ShouldSerializeDisabledStyle()
		{
			return !PDisabledStyle.IsDefault;
		}
		/// <summary>
		/// Indicates the Style that will be applied when Selected.
		/// </summary>
		[Description("Indicates the Style that will be applied when Selected.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public LLRichDataGridViewHeaderStateStyle SelectedStyle
		{
			get { return PSelectedStyle; }
			// The parent link is set before the refresh so later changes inside the new style keep
			// reaching the control.
			set { PSelectedStyle = value; PSelectedStyle.Parent = this; DoRefresh(); }
		}
		public bool ShouldSerializeSelectedStyle()
		{
			return !PSelectedStyle.IsDefault;
		}
	}
}
