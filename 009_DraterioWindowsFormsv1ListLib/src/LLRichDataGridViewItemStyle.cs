using System;
using System.ComponentModel;
using System.Drawing;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// Represents the class that holds the Style of the RichDataGridView</summary>
    [Serializable()]
    [TypeConverter(typeof(LLRichDataGridViewItemStyleConverter))]
    public class LLRichDataGridViewItemStyle : IRefreshable, IDisposable, IDefault, ICloneable
    {
        #region Members
        /// <summary>
        /// Holds the Parent Control of this class.</summary>
        internal IRefreshable Parent;
        /// <summary>
        /// Holds the BackgroundStyle of the DataGridViewItem.</summary>
        protected PaintStyle PBackgroundStyle = new PaintStyle();
        /// <summary>
        /// Holds the BorderStyle of the DataGridViewItem.</summary>
        protected BorderStyle PBorderStyle = new BorderStyle();
        /// <summary>
        /// Holds the ForeColor of the DataGridViewItem.</summary>
        protected Color PForeColor = SystemColors.ControlText;
        /// <summary>
        /// Holds the ForeIndent of the DataGridViewItem.</summary>
        protected Point PForeIndent = new Point(2, 2);
        #endregion Members
        #region Contructors
        /// <summary>
        /// Initialize a new instance of LLRichDataGridViewItemStyle.</summary>
        public LLRichDataGridViewItemStyle()
        {
            // Child styles report changes through this object, which passes them on to its own
            // Parent.
            PBackgroundStyle.Parent = this;
            PBorderStyle.Parent = this;
        }
        #endregion Contructors
        #region IRefreshable
        /// <summary>
        /// Invalidates the Associated Control so that it can be redrawn.</summary>
        public void DoRefresh()
        {
            // A style not yet attached to a control has no Parent and ignores refreshes.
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
        #region IDisposable
        /// <summary>
        /// Release all resources used by this class.</summary>
        public void Dispose()
        {
            PBackgroundStyle.Dispose();
            PBorderStyle.Dispose();
        }
        #endregion IDisposable
        #region IDefault
        /// <summary>
        /// Gets value whether values has been changed relative to default.</summary>
        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // The defaults here must match the field initializers and ResetForeIndent, (2, 2)
                // and ControlText, or the designer will serialize values that were never changed.
                return PBackgroundStyle.IsDefault && PBorderStyle.IsDefault &&
                    PForeColor == SystemColors.ControlText && PForeIndent.X == 2 && PForeIndent.Y == 2;
            }
        }
        #endregion IDefault
        #region Properties
        /// <summary>
        /// Represents the BackgroundStyle of the DataGridViewItem.</summary>
        [Category("Appearance"), Description("Indicates the BackgroundStyle of the Selection.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public PaintStyle BackgroundStyle
        {
            get
            {
                return PBackgroundStyle;
            }
            set
            {
                PBackgroundStyle = value;
                // A style assigned from outside is taken over and its refreshes are redirected to
                // this object.
                PBackgroundStyle.Parent = this;
                DoRefresh();
            }
        }
        /// <summary>
        /// Check whether BackgroundStyle property should be serialized or not.</summary>
        public bool ShouldSerializeBackgroundStyle()
        {
            return !PBackgroundStyle.IsDefault;
        }
        /// <summary>
        /// Represents the BorderStyle of the DataGridViewItem.</summary>
        [Category("Appearance"), Description("Indicates the BorderStyle of the Selection.")]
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
        /// <summary>
        /// Check whether BorderStyle property should be serialized or not.</summary>
        public bool ShouldSerializeBorderStyle()
        {
            return !PBorderStyle.IsDefault;
        }
        /// <summary>
        /// Represents the ForeColor of the DataGridViewItem.</summary>
        [Category("Appearance"), Description("Indicates the ForeColor of Item.")]
        public Color ForeColor
        {
            get
            {
                return PForeColor;
            }
            set
            {
                PForeColor = value;
                
                DoRefresh();
            }
        }
        /// <summary>
        /// Check whether ForeColor property should be serialized or not.</summary>
        public bool ShouldSerializeForeColor()
        {
            return !PForeColor.Equals(SystemColors.ControlText);
        }
        /// <summary>
        /// Reset the ForeColor to its default value.</summary>
        public void ResetForeColor()
        {
            ForeColor = SystemColors.ControlText;
        }
        /// <summary>
        /// Represents the ForeIndent of the DataGridViewItem.</summary>
        [Category("Appearance"), Description("Indicates the ForeIndent of Item.")]
        public Point ForeIndent
        {
            get
            {
                return PForeIndent;
            }
            set
            {
                PForeIndent = value;
                DoRefresh();
            }
        }
        /// <summary>
        /// Check whether ForeIndent property should be serialized or not.</summary>
        public bool ShouldSerializeForeIndent()
        {
            return (PForeIndent.X != 2 || PForeIndent.Y != 2);
        }
        /// <summary>
        /// Reset the ForeIndent to its default value.</summary>
        public void ResetForeIndent()
        {
            ForeIndent = new Point(2, 2);
        }
        #endregion Properties
        #region ICloneable Members
        /// <summary>
        /// Create a new copy of this LLRichDataGridViewItemStyle.</summary>
        public object Clone()
        {
            LLRichDataGridViewItemStyle NewDataGridViewItemStyle = new LLRichDataGridViewItemStyle();
            // The child styles are cloned so the copy does not share them; ForeColor and
            // ForeIndent are value types.
            NewDataGridViewItemStyle.BackgroundStyle = (PaintStyle)this.PBackgroundStyle.Clone();
            NewDataGridViewItemStyle.BorderStyle = (BorderStyle)this.PBorderStyle.Clone();
            NewDataGridViewItemStyle.ForeColor = this.PForeColor;
            NewDataGridViewItemStyle.ForeIndent = this.PForeIndent;
            return NewDataGridViewItemStyle;
        }
        #endregion ICloneable Members
    }
}
