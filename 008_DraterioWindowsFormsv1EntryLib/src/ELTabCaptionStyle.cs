/*
 * Holds the appearance settings of tab captions and passes refresh requests up to an owning
 * IRefreshable. The owner is stored in Parent. The child style objects get this instance as their
 * Parent, so they can reach its DoRefresh. Most setters call DoRefresh. Alignment and size instead
 * ask the owner, cast to ELTab, to UpdateTabSelection(false). IsDefault and the ShouldSerialize
 * methods compare against the starting field values, so only changed settings are written by the
 * designer.
 */
using System;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using Draterio.Windows.Forms.v1.Common;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.EntryLib
{
	/// <summary>
	/// ELTabCaptionStyle, holds the appearance settings of the tab captions
	/// </summary>
	[Serializable]
	[TypeConverter(typeof(ELTabCaptionStyleConverter))]
	public class ELTabCaptionStyle : IRefreshable, IDisposable, IDefault
	{
		#region -- Protected Fields --
        protected ELTabCaptionStateStyles PStateStyles = new ELTabCaptionStateStyles();
        protected PaintStyle PBackgroundStyle = new PaintStyle();
        protected PaintStyle PFlashStyle = new PaintStyle();
        protected TabAlignment PCaptionAlignment = TabAlignment.Top;
        /// <summary>
        /// Size.Empty means captions are autosized. IsDefault and ShouldSerializeCaptionSize both
        /// treat it as the default.
        /// </summary>
        protected Size PCaptionSize = Size.Empty;
        protected TabCaptionBorderStyles PBorderStyle = TabCaptionBorderStyles.Office;
		
        //Keep track of parent control if set by MPTabbedPanel automatically
		internal IRefreshable Parent = null;
		#endregion

		#region -- Constructor --
		public ELTabCaptionStyle()
		{
			// Linking each child to this instance lets its changes be forwarded to the owner
			// through DoRefresh.
			this.PStateStyles.Parent = this;
			this.PBackgroundStyle.Parent = this;
            this.PFlashStyle.Parent = this;
		}
		#endregion

		#region -- Protected/Internal Methods --
		public void DoRefresh()
		{
			if(this.Parent != null)
				this.Parent.DoRefresh();
		}
		public void DoRefresh(System.Drawing.Rectangle RefreshRactangle)
		{
			if (this.Parent != null)
				Parent.DoRefresh(RefreshRactangle);
		}
		#endregion

		#region -- Public Methods --
		public void Dispose()
		{			
			PBackgroundStyle.Dispose();
			PStateStyles.Dispose();
		}
		#endregion

		#region -- Public Properties --
		[Browsable(false)]
		public bool IsDefault
		{
			get
			{
				// The values here must match the field initializers above. If a new field or a
				// changed initializer is not reflected here, IsDefault no longer tells whether the
				// settings were altered.
				return PStateStyles.IsDefault &&
					PBackgroundStyle.IsDefault &&
					this.PCaptionAlignment == TabAlignment.Top &&
					this.PCaptionSize == Size.Empty &&
					this.PBorderStyle == TabCaptionBorderStyles.Office && 
                    this.PFlashStyle.IsDefault;
			}
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Description("Indicates the BackgroundStyle of Captions.")]
		public PaintStyle BackgroundStyle
		{
			get
			{
				return this.PBackgroundStyle;
			}
			set
			{
				// A replacement style is re-parented first, so later edits made on it still reach
				// this instance.
				this.PBackgroundStyle = value;
				this.PBackgroundStyle.Parent = this;
				DoRefresh();
			}
		}
        public bool ShouldSerializeBackgroundStyle()
        {
            return (this.PBackgroundStyle.IsDefault == false);
        }

		[System.ComponentModel.Description("Indicates the StateStyles for the Captions.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ELTabCaptionStateStyles StateStyles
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
            return (this.PStateStyles.IsDefault == false);
        }

        [System.ComponentModel.DefaultValue(TabAlignment.Top)]
        [System.ComponentModel.Description("Indicates the Aligment of the Captions.")]
		public TabAlignment CaptionAlignment
		{
			get
			{
				return this.PCaptionAlignment;
			}
			set
			{
				this.PCaptionAlignment = value;
				//Force MPTab to redraw itself
				if (this.Parent != null)
					(this.Parent as ELTab).UpdateTabSelection(false);
			}
		}

		[System.ComponentModel.DefaultValue(TabCaptionBorderStyles.Office)]
		[System.ComponentModel.Description("Indicates the BorderStyle of the Captions.")]
		public TabCaptionBorderStyles BorderStyle
		{
			get
			{
				return this.PBorderStyle;
			}
			set
			{
				this.PBorderStyle = value;
				DoRefresh();
			}
		}

		[System.ComponentModel.Description("Indicates the size of the Caption, an empty size means captions should be autosized.")]
		public Size CaptionSize
		{
			get
			{
				return this.PCaptionSize;
			}
			set
			{
				this.PCaptionSize = value;
				//Force MPTab to redraw itself
				if (this.Parent != null)
					(this.Parent as ELTab).UpdateTabSelection(false);
			}
		}
		public bool ShouldSerializeCaptionSize()
		{
			// True for any non-empty size. For example, 80x24 gets serialized, while 0x0 equals
			// Size.Empty and is skipped.
			return this.PCaptionSize.Equals(Size.Empty) == false?true:false;
		}
		public void ResetCaptionSize()
		{
			// Goes through the property setter, so the owning tab is updated as well.
			this.CaptionSize = Size.Empty;
		}

		[System.ComponentModel.Category("Appearance")]
		[System.ComponentModel.Description("Indicates the FlashStyle of the TabCaption.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public PaintStyle FlashStyle
        {
            get { return this.PFlashStyle; }
            set
            {
                this.PFlashStyle = value;
                // As with the other style setters, the new object is parented to this one before
                // refreshing.
                this.PFlashStyle.Parent = this;
                DoRefresh();
            }
        }
        public bool ShouldSerializeFlashStyle()
        {
            return (this.PFlashStyle.IsDefault == false);
        }
		#endregion
	}
}
