using System;
using System.ComponentModel;
using System.Drawing;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib
{
    [Serializable()]
    [TypeConverter(typeof(LLCarouselPathStyleConverter))]
    public class LLCarouselPathStyle : IRefreshable, IDefault
    {
        /// <summary>
        /// Ellipse and empty padding are the defaults, and IsDefault and the serialization checks
        /// compare against them.
        /// </summary>
        protected CarouselPathType PType = CarouselPathType.Ellipse;
        internal IRefreshable Parent;
        protected System.Windows.Forms.Padding PPadding = System.Windows.Forms.Padding.Empty;
        #region Constructors
        /// <summary>
        /// Initialize a new instance of LLCarouselPathStyle.</summary>
        public LLCarouselPathStyle()
        {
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
                // Must stay in step with the field initializers, or the designer will keep writing
                // out default values.
                return (PType == CarouselPathType.Ellipse && PPadding == System.Windows.Forms.Padding.Empty);
            }
        }
        #endregion IDefault
        #region Properties
        /// <summary>
        /// Represents the type or Path the Carousel will be shown.</summary>
        [Description("Indicates the type or Path the Carousel will be shown."), DefaultValue(typeof(CarouselPathType), "Ellipse")]
        public CarouselPathType Type
        {
            get
            {
                return PType;
            }
            set
            {
                // The setter always triggers a repaint, even when the value has not changed.
                PType = value;
                DoRefresh();
            }
        }
        /// <summary>
        /// Represents padding of the Path from the borders.</summary>
        [Description("Indicates padding of the Path from the borders.")]
        public System.Windows.Forms.Padding Padding
        {
            get
            {
                return PPadding;
            }
            set
            {
                PPadding = value;
                DoRefresh();
            }
        }
        /// <summary>
        /// Check whether Padding property should be serialized or not.</summary>
        public bool ShouldSerializePadding()
        {
            // Serialized only when the padding differs from Padding.Empty; ResetPadding restores
            // that value.
            return PPadding != System.Windows.Forms.Padding.Empty;
        }
        /// <summary>
        /// Reset the Padding to its default value.</summary>
        public void ResetPadding()
        {
            Padding = System.Windows.Forms.Padding.Empty;
        }
        #endregion Properties
    }
}
