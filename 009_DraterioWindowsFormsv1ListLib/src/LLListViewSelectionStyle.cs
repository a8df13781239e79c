/*
 * Groups a background paint style and a border style that describe how a list view selection is
 * drawn, and acts as their refresh parent. Both children get Parent set to this instance, so a
 * change in either is forwarded through DoRefresh to the owner held in Parent. Designer support
 * comes from the content-serialized properties and from the ShouldSerialize methods, which skip
 * children still at their defaults.
 */
using System;

using Draterio.Windows.Forms.v1.Common;

using System.Drawing;
using System.Drawing.Design;

using System.Windows.Forms.Design;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;

namespace Draterio.Windows.Forms.v1.ListLib
{
    [TypeConverter(typeof(LLListViewSelectionStyleConverter))]
    [Serializable()]
    public class LLListViewSelectionStyle : IRefreshable, IDisposable, IDefault
    {
        /// <summary>
        /// Owner that receives refresh requests; while it is null, both DoRefresh overloads return
        /// without doing anything.
        /// </summary>
        internal IRefreshable Parent;

        protected PaintStyle PBackgroundStyle = new PaintStyle();
        protected BorderStyle PBorderStyle = new BorderStyle();

        public LLListViewSelectionStyle()
        {
            PBackgroundStyle.Parent = this;
            PBorderStyle.Parent = this;

            // Selections start with rounded corners of radius 4 rather than the radius BorderStyle
            // starts with.
            PBorderStyle.EdgeRadius = 4;
        }

        #region IRefreshable Members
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

        /// <summary>
        /// Disposes whichever child styles the fields hold at the time, including any style that
        /// was assigned through a setter.
        /// </summary>
        public void Dispose()
        {
            PBackgroundStyle.Dispose();
            PBorderStyle.Dispose();
        }

        #endregion
        //***************
        #region IDefault Members

        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // True only when both children report default, as decided by each child's own
                // IsDefault.
                return (PBackgroundStyle.IsDefault &&
                        PBorderStyle.IsDefault);
            }
        }
        #endregion
        //***************
        #region properties
        [Category("Appearance")]
        [Description("Indicates the BackgroundStyle of the Selection.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public PaintStyle BackgroundStyle
        {
            get
            {
                return PBackgroundStyle;
            }
            set
            {
                // The replacement is re-parented to this object so its later changes still reach
                // the owner, and DoRefresh then repaints with the new style at once.
                PBackgroundStyle = value;
                PBackgroundStyle.Parent = this;

                DoRefresh();
            }
        }

        /// <summary>
        /// Follows the designer's ShouldSerialize naming convention, so code for BackgroundStyle is
        /// emitted only when it differs from its default; BorderStyle below works the same way.
        /// </summary>
        public bool ShouldSerializeBackgroundStyle()
        {
            return !PBackgroundStyle.IsDefault;
        }

        [Category("Appearance")]
        [Description("Indicates the BorderStyle of the Selection.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public BorderStyle BorderStyle
        {
            get
            {
                return PBorderStyle;
            }
            set
            {
                PBorderStyle = value;
                PBorderStyle.Parent = this;

                DoRefresh();
            }
        }
        public bool ShouldSerializeBorderStyle()
        {
            return !PBorderStyle.IsDefault;
        }
        #endregion
    }
}
