/*
 * Groups the appearance settings of a data grid view header for the designer property grid: a
 * background paint style, a border color and per-state styles. The constructor and the
 * BackgroundStyle setter point each child style's Parent at this object. DoRefresh then passes any
 * refresh request up to this object's own Parent, so a change in a nested style reaches the
 * control that owns the header. IsDefault is true only when all three parts are at their defaults.
 * The ShouldSerialize and Reset methods follow the Windows Forms designer convention, so only
 * changed values are written to generated code.
 */
using Draterio.Windows.Forms.v1.Common;
using System;
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    #region ELDataGridViewHeaderStyle
    [Serializable]
    [TypeConverter(typeof(ELDataGridViewHeaderStyleConverter))]
    public class ELDataGridViewHeaderStyle : IRefreshable, IDefault
    {
        public ELDataGridViewHeaderStyle()
        {
            PBackgroundStyle.Parent = this;
            PStateStyles.Parent = this;
        }

        /// <summary>
        /// Set by the owner; while it is null, refresh requests stop here and nothing repaints.
        /// </summary>
        internal IRefreshable Parent;

        protected PaintStyle PBackgroundStyle = new PaintStyle();
        protected Color PBorderColor = SystemColors.ActiveCaption;
        protected ELDataGridViewHeaderStateStyles PStateStyles = new ELDataGridViewHeaderStateStyles();

        public void DoRefresh()
        {
            if (Parent != null)
            {
                Parent.DoRefresh();
            }
        }

        public void DoRefresh(System.Drawing.Rectangle RefreshRactangle)
        {
            if (Parent != null)
            {
                Parent.DoRefresh(RefreshRactangle);
            }
        }

        #region IsDefault
        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                return this.PBackgroundStyle.IsDefault && this.PBorderColor == SystemColors.ActiveCaption && this.PStateStyles.IsDefault;
            }
        } 
        #endregion

        #region BackgroundStyle
        [Description("Indicates the BackgroundStyle of the Header."), Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public PaintStyle BackgroundStyle
        {
            get
            {
                return PBackgroundStyle;
            }
            set
            {
                // A replacement style gets its Parent set again so its own changes still bubble up
                // through this header.
                PBackgroundStyle = value;
                PBackgroundStyle.Parent = this;
                DoRefresh();
            }
        }
        public bool ShouldSerializeBackgroundStyle()
        {
            return !this.PBackgroundStyle.IsDefault;
        } 
        #endregion

        #region BorderColor
        [Description("Indicates the Color of the Border to be drawn."), Category("Appearance")]
        public Color BorderColor
        {
            get
            {
                return PBorderColor;
            }
            set
            {
                PBorderColor = value;
                DoRefresh();
            }
        }
        public bool ShouldSerializeBorderColor()
        {
            return !this.PBorderColor.Equals(SystemColors.ActiveCaption);
        }
        /// <summary>
        /// Assigning through BorderColor rather than the field means a reset also triggers a
        /// refresh.
        /// </summary>
        public void ResetBorderColor()
        {
            BorderColor = SystemColors.ActiveCaption;
        } 
        #endregion

        #region StateStyles
        [Description("Indicates the StateStyles of the Header."), Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ELDataGridViewHeaderStateStyles StateStyles
        {
            get
            {
                return PStateStyles;
            }
            set
            {
                PStateStyles = value;
            }
        }
        public bool ShouldSerializeStateStyles()
        {
            return !this.PStateStyles.IsDefault;
        } 
        #endregion

    }
    #endregion
}
