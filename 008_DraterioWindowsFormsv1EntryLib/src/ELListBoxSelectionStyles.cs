/*
 * Groups the hot-track and selected item styles of a list box into one designer-editable object
 * and links them into a refresh chain. The constructor makes itself the Parent of both child
 * styles, so a change in either reaches DoRefresh here, which passes it on to this object's own
 * Parent when one has been assigned. IsDefault and the ShouldSerialize methods let the designer
 * skip writing styles that are still at their defaults.
 */
#region Using Directives

using System;
using System.Drawing;
using System.ComponentModel

;
using Draterio.Windows.Forms.v1.Common;

#endregion

namespace Draterio.Windows.Forms.v1.EntryLib
{
	#region ELListBoxSelectionStyles Class

	[Serializable]
	[TypeConverterAttribute(typeof(ELListBoxSelectionStylesConverter))]
	public class ELListBoxSelectionStyles : IRefreshable, IDefault
	{
		#region Constructor/Destructors

		/// <summary>
		/// Field initializers have already created both child styles when this body runs, so their
		/// Parent can be set here.
		/// </summary>
		public ELListBoxSelectionStyles()
		{
			PHotTrackStyle.Parent = this;
			PSelectedStyle.Parent = this;
		}

		#endregion Constructor/Destructors

		#region Public Methods

		#region InterFace IRefreshable

		public void DoRefresh()
		{
			if (Parent != null)
			{
				Parent.DoRefresh();
			}
		}

		public void DoRefresh(Rectangle RefreshRactangle)
		{
			if (Parent != null)
			{
				Parent.DoRefresh(RefreshRactangle);
			}
		}

		#endregion InterFace IRefreshable

		[Browsable(false)]
		public bool IsDefault
		{
			get
			{
				// True only when neither child style has been changed; one edited child makes the
				// whole group non-default.
				return PHotTrackStyle.IsDefault && PSelectedStyle.IsDefault;
			}
		}

		#region Behaviour Catagory

		[Description("Indicates the Style that will be applied when HotTrack.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ELListBoxSelectionStyle HotTrackStyle
		{
			get
			{
				return (PHotTrackStyle);
			}
			set
			{
				// The new style is re-parented so its later changes refresh through this object; a
				// null value throws at this assignment.
				PHotTrackStyle = value;
				PHotTrackStyle.Parent = this;
				DoRefresh();
			}
		}

		public bool ShouldSerializeHotTrackStyle()
		{ return (!PHotTrackStyle.IsDefault); }

		[Description("Indicates the Style that will be applied when Selected.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ELListBoxSelectionStyle SelectedStyle
		{
			get
			{
				return (PSelectedStyle);
			}
			set
			{
				PSelectedStyle = value;
				PSelectedStyle.Parent = this;
				DoRefresh();
			}
		}

		public bool ShouldSerializeSelectedStyle()
		{ return (!PSelectedStyle.IsDefault); }

		#endregion Behaviour Catagory

		#endregion Public Methods

		#region Private Members

		private ELListBoxSelectionStyle PHotTrackStyle        = new

 ELListBoxSelectionStyle();
		private ELListBoxSelectionStyle PSelectedStyle        = new

 ELListBoxSelectionStyle();

		internal IRefreshable Parent;
		#endregion Private Members
	}

	#endregion ELListBoxSelectionStyles Class
}
