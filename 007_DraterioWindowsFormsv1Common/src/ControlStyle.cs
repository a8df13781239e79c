/*
 * Groups a background paint style, a border style and a foreground image style into one
 * expandable, serializable value that forwards refresh requests upward. Each child gets this
 * object as its Parent, both in the constructor and whenever a setter replaces it, so a change in
 * any child reaches DoRefresh here. DoRefresh then passes the request on to this object's own
 * Parent, if one has been set. IsDefault and the ShouldSerialize methods let the designer leave
 * out whatever still has default values, and Dispose passes down to all three children.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.Common.Design;

namespace Draterio.Windows.Forms.v1.Common
{
    #region ControlStyle
    [TypeConverter(typeof(ControlStyleConverter))]
    [Serializable()]
    public class ControlStyle : IRefreshable, IDisposable, IDefault
    {
        #region Properties
        /// <summary>
        /// Null until an owner assigns it; while it is null, refresh requests from the children
        /// stop here.
        /// </summary>
        internal IRefreshable Parent;
        private PaintStyle PBackgroundStyle = new PaintStyle();
        private BorderStyle PBorderStyle = new BorderStyle();
        private ForegroundImageStyle PForegroundImageStyle = new ForegroundImageStyle();
        #endregion

        #region Constructor
        /// <summary>
        /// Wiring each child to this object is what makes a change made through the designer
        /// repaint the owning control.
        /// </summary>
        public ControlStyle()
        {
            this.PBackgroundStyle.Parent = this;
            this.PBorderStyle.Parent = this;
            this.PForegroundImageStyle.Parent = this;
        }
        #endregion

        #region IRefreshable Members
        public void DoRefresh()
        {
            if (this.Parent != null)
                this.Parent.DoRefresh();
        }
        /// <summary>
        /// Forwards the area to redraw unchanged, so a child can ask for a partial repaint through
        /// any number of levels.
        /// </summary>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (this.Parent != null)
                this.Parent.DoRefresh(RefreshRactangle);
        }
        #endregion

        #region IDefault Members
        /// <summary>
        /// Disposes whichever child objects are current at the time, including ones assigned
        /// through the setters.
        /// </summary>
        public void Dispose()
        {
            this.PBackgroundStyle.Dispose();
            this.PBorderStyle.Dispose();
            this.PForegroundImageStyle.Dispose();
        }

        [Browsable(false)]
        public bool IsDefault
        {
            // True only when all three children report default, so a change in any one of them
            // makes the whole group serializable.
            get { return PBackgroundStyle.IsDefault && PBorderStyle.IsDefault && PForegroundImageStyle.IsDefault; }
        }
        #endregion

        #region BackgroundStyle
        [Description("Indicates the BackgroundStyle of the control."), Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public PaintStyle BackgroundStyle
        {
            get { return this.PBackgroundStyle; }
            // The new object must not be null, because its Parent is set straight away. Without
            // that assignment, later edits to the replacement would not reach the owner. The
            // refresh then shows the swap at once.
            set
            {
                this.PBackgroundStyle = value;
                this.PBackgroundStyle.Parent = this;
                this.DoRefresh();
            }
        }
        /// <summary>
        /// Found by the designer through the ShouldSerialize naming pattern. Returning false keeps
        /// a default background out of the generated code.
        /// </summary>
        public bool ShouldSerializeBackgroundStyle()
        {
            return !this.PBackgroundStyle.IsDefault;
        }
        #endregion

        #region BorderStyle
        [Description("Indicates the BorderStyle of the control."), Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public BorderStyle BorderStyle
        {
            get { return this.PBorderStyle; }
            set
            {
                this.PBorderStyle = value;
                this.PBorderStyle.Parent = this;
                this.DoRefresh();
            }
        }
        public bool ShouldSerializeBorderStyle()
        {
            return !this.PBorderStyle.IsDefault;
        }
        #endregion

        #region ForegroundImageStyle
        [Description("Indicates the ForegroundImageStyle of the control."), Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ForegroundImageStyle ForegroundImageStyle
        {
            get { return this.PForegroundImageStyle; }
            set
            {
                this.PForegroundImageStyle = value;
                this.PForegroundImageStyle.Parent = this;
                this.DoRefresh();
            }
        }
        public bool ShouldSerializeForegroundImageStyle()
        {
            return !this.PForegroundImageStyle.IsDefault;
        }
        #endregion
    }
    #endregion
}
