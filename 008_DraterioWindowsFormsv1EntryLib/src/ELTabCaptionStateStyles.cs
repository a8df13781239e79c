using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;

using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    /// <summary>
    /// Represents the State Styles collection for TabCaption
    /// </summary>
    [TypeConverter(typeof(ELTabCaptionStateStylesConverter))]
    [Serializable]
    public class ELTabCaptionStateStyles : IRefreshable, IDisposable, IDefault
    {

        /// <summary>
        /// Refresh requests go up to this owner; while it is null they are ignored.
        /// </summary>
        internal IRefreshable Parent;
        private ELTabCaptionStateStyle PFocusStyle = new ELTabCaptionStateStyle();

        /// <summary>
        /// Creates a new instance of ELTabCaptionStateStyles
        /// </summary>
        public ELTabCaptionStateStyles()
        {
            // Back-link so that changes inside the focus style refresh the owning control.
            this.PFocusStyle.Parent = this;
        }

        #region IRefreshable interface implementation

        /// <summary>
        /// Raise the Refresh event.
        /// </summary>
        public void DoRefresh()
        {
            if (this.Parent != null)
            {
                this.Parent.DoRefresh();
            }
        }

        /// <summary>
        ///  Raises the Refresh event.
        /// </summary>
        /// <param name="RefreshRactangle">The Refresh Rectangle</param>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (this.Parent != null)
            {
                this.Parent.DoRefresh(RefreshRactangle);
            }
        }

        #endregion

        public void Dispose()
        {
            this.PFocusStyle.Dispose();
        }

        /// <summary>
        /// Indicates whether the styles hold their default values.
        /// </summary>
        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // Only the focus style is held, so this collection is default exactly when that
                // style is.
                return this.PFocusStyle.IsDefault;
            }
        }

        /// <summary>
        /// Indicates the Style that will be applied when Focus.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Indicates the Style that will be applied when Focus.")]
        public ELTabCaptionStateStyle FocusStyle
        {
            get
            {
                return this.PFocusStyle;
            }
            set
            {
                this.PFocusStyle = value;
                // The new style is re-parented so its refreshes reach this owner; a null value
                // throws here.
                this.PFocusStyle.Parent = this;
                this.DoRefresh();
            }
        }

        public bool ShouldSerializeFocusStyle()
        {
            // The designer writes FocusStyle only when it differs from its defaults, which keeps
            // generated code short.
            return (this.PFocusStyle.IsDefault == false);
        }

    }
}
