using System;
using System.ComponentModel;
using System.Drawing;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib
{
    [Serializable()]
    [TypeConverter(typeof(LLListViewSelectionStylesConverter))]
    public class LLListViewSelectionStyles : IRefreshable, IDefault
    {
        #region Members
        /// <summary>
        /// Holds the Parent Control of this class.</summary>
        internal IRefreshable Parent;
        #endregion Members
        #region Constructors
        /// <summary>
        /// Initialize a new instance of LLListViewSelectionStyles.</summary>
        public LLListViewSelectionStyles()
        {
            // The child styles send their refreshes through this object to the control that owns
            // it.
            this.PHotTrackStyle.Parent = this;
            this.PSelectedStyle.Parent = this;
        }
        #endregion Constructors
        #region IRefreshable
        /// <summary>
        /// Invalidates the Associated Control so that it can be redrawn.</summary>
        public void DoRefresh()
        {
            if (Parent != null)
            {
                Parent.DoRefresh();
            }
        }
        /// <summary>
        /// Invalidates the Associated Control so that it can be redrawn.</summary>
        /// <param name="RefreshRactangle">Rectangle that will be refreshed.</param>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null)
            {
                Parent.DoRefresh(RefreshRactangle);
            }
        }
        #endregion IRefreshable
        #region IDefault
        /// <summary>
        /// Gets value whether values has been changed relative to default.</summary>
        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // The whole group is serialized only when at least one of the child styles has
                // been changed.
                return (PHotTrackStyle.IsDefault && PSelectedStyle.IsDefault);
            }
        }
        #endregion IDefault
        #region Properties
        private LLListViewSelectionStyle PHotTrackStyle = new LLListViewSelectionStyle();
        /// <summary>
        /// Indicates the Style that will be applied when HotTrack.</summary>
        [Description("Indicates the Style that will be applied when HotTrack."),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public LLListViewSelectionStyle HotTrackStyle
        {
            get
            {
                return PHotTrackStyle;
            }
            set
            {
                // A newly assigned style is attached to this object so its changes still cause a
                // repaint.
                PHotTrackStyle = value;
                PHotTrackStyle.Parent = this;
                DoRefresh();
            }
        }
        /// <summary>
        /// Check whether HotTrackStyle property should be serialized or not.</summary>
        public bool ShouldSerializeHotTrackStyle()
        {
            return !PHotTrackStyle.IsDefault;
        }
        private LLListViewSelectionStyle PSelectedStyle = new LLListViewSelectionStyle();
        /// <summary>
        /// Indicates the Style that will be applied when Selected.</summary>
        [Description("Indicates the Style that will be applied when Selected."),
            DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public LLListViewSelectionStyle SelectedStyle
        {
            get
            {
                return PSelectedStyle;
            }
            set
            {
                PSelectedStyle = value;
                PSelectedStyle.Parent = this;
                DoRefresh();
            }
        }
        /// <summary>
        /// Check whether SelectedStyle property should be serialized or not.</summary>
        public bool ShouldSerializeSelectedStyle()
        {
            return !PSelectedStyle.IsDefault;
        }
        #endregion Properties
    }
}
