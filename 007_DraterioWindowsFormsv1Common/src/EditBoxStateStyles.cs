/*
 * Groups three EditBoxStateStyle objects, for the hover, disabled and focus states, into one
 * expandable designer property. Each child gets this object as its Parent, so a change inside a
 * child reaches DoRefresh here and is forwarded to this object's own Parent. The group counts as
 * default only while all three children are default, and each child is written to designer code
 * only while it is not default. Dispose passes on to the three children currently held.
 */
namespace Draterio.Windows.Forms.v1.Common
{
	using System;
	using System.Drawing;
	using System.Windows.Forms;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	
	/// <summary>
	/// Summary description for StateStyles.
	/// </summary>
	[Serializable()]
	[TypeConverter(typeof(EditBoxStateStylesConverter))]
	public class EditBoxStateStyles : IRefreshable, IDisposable, IDefault
	{
		private EditBoxStateStyle PHoverStyle = new EditBoxStateStyle();
		private EditBoxStateStyle PDisabledStyle = new EditBoxStateStyle();
		private EditBoxStateStyle PFocusStyle = new EditBoxStateStyle();
		internal IRefreshable Parent;

		/// <summary>
		/// Links the three field-initialized children back to this instance; without it, their
		/// refresh requests would stop at the children.
		/// </summary>
		public EditBoxStateStyles()
		{
			PHoverStyle.Parent = this;
			PDisabledStyle.Parent = this;
			PFocusStyle.Parent = this;
		}

		public void DoRefresh()
		{
			if(Parent!=null)
			{
				Parent.DoRefresh();
			}
		}

		public void DoRefresh(Rectangle RefreshRactangle)
		{
			if(Parent!=null)
			{
				Parent.DoRefresh(RefreshRactangle);
			}
		}

		public void Dispose()
		{
			PHoverStyle.Dispose();
			PDisabledStyle.Dispose();
			PFocusStyle.Dispose();
		}
		
		[BrowsableAttribute(false)]
		public bool IsDefault
		{
			get
			{
				return (PHoverStyle.IsDefault && PDisabledStyle.IsDefault && PFocusStyle.IsDefault);
			}
		}
		
		[DescriptionAttribute("Indicates the Style that will be applied when Hover.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public EditBoxStateStyle HoverStyle
		{
			get
			{
				return PHoverStyle;
			}
			// The incoming style is reparented to this object before the refresh; a null value
			// throws NullReferenceException on that assignment.
			set
			{
				PHoverStyle = value;
				PHoverStyle.Parent = this;
				DoRefresh();
			}
		}

		/// <summary>
		/// Follows the designer's ShouldSerialize naming pattern, so HoverStyle content is emitted
		/// only when it differs from its defaults.
		/// </summary>
		public bool ShouldSerializeHoverStyle()
		{
			return !PHoverStyle.IsDefault;
		}
		
		[DescriptionAttribute("Indicates the Style that will be applied when Disabled.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public EditBoxStateStyle DisabledStyle
		{
			get
			{
				return PDisabledStyle;
			}
			set
			{
				PDisabledStyle = value;
				PDisabledStyle.Parent = this;
				DoRefresh();
			}
		}

		/// <summary>
		/// Same rule for DisabledStyle: it is emitted only when not default.
		/// </summary>
		public bool ShouldSerializeDisabledStyle()
		{
			return !PDisabledStyle.IsDefault;
		}
		
		[DescriptionAttribute("Indicates the Style that will be applied when Focus.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public EditBoxStateStyle FocusStyle
		{
			get
			{
				return PFocusStyle;
			}
			set
			{
				PFocusStyle = value;
				PFocusStyle.Parent = this;
				DoRefresh();
			}
		}

		/// <summary>
		/// Same rule for FocusStyle: it is emitted only when not default.
		/// </summary>
		public bool ShouldSerializeFocusStyle()
		{
			return !PFocusStyle.IsDefault;
		}
	}
}
