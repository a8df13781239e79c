namespace Draterio.Windows.Forms.v1.EntryLib
{
	using System;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	using System.ComponentModel.Design.Serialization;
	using System.Drawing;
	using System.Drawing.Design;
	using System.Drawing.Text;
	using System.Windows.Forms;
	
	using Draterio.Windows.Forms;
	using Draterio.Windows.Forms.v1.Common;

	using BorderStyle = Draterio.Windows.Forms.v1.Common.BorderStyle;
	
	/// <summary>
	/// Holds the progress bar's colours, border, text and animation settings and forwards every
	/// change to its owner through Parent.
	/// </summary>
	[Serializable]
	[TypeConverterAttribute(typeof(ELBarProgressStyleConverter))]
	public class ELBarProgressStyle : IRefreshable, IDisposable, IDefault
	{
		protected PaintStyle PBackgroundStyle = new PaintStyle();
        protected TextStyle PTextStyle = new TextStyle();
        protected BorderStyle PBorderStyle = new BorderStyle();
        protected PaintStyle PForegroundStyle = new PaintStyle();
        protected bool PTextVisible = false;
        protected int PAnimationSize = 20;
        protected LeftRightAlignment PPercentageAlignment = LeftRightAlignment.Left;

	    /// <summary>
	    /// Stays null until the owner assigns it; while null, refresh requests are dropped.
	    /// </summary>
	    internal IRefreshable Parent = null;
	    #region constructor & destructor
        
        /// <summary>
        /// Initializes a new instance of the ELBarProgressStyle class
        /// </summary>
        public ELBarProgressStyle() : base()
        {
            //Assign Parent
            this.PBackgroundStyle.Parent = this;
            // Each child style points back here so its own changes bubble up through DoRefresh to
            // the owner.
            this.PTextStyle.Parent = this;
            this.PBorderStyle.Parent = this;
            this.PForegroundStyle.Parent = this;

            //Init Style (this section must be set before serialization-works, later IsDefault would not work)
            this.PTextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
        }
        #endregion
        #region IRefreshable
        /// <summary>
        /// Refreshes the container
        /// </summary>
        public void DoRefresh()
        {
            // No owner yet means there is nothing to redraw, so the request is ignored.
            if (Parent != null)
            {
                Parent.DoRefresh();
            }
        }
        /// <summary>
        /// Refreshes the container (given rectangle)
        /// </summary>
        /// <param name="RefreshRactangle">Rectangle on which to perform refresh</param>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null)
            {
                Parent.DoRefresh(RefreshRactangle);
            }
        }
        /// <summary>
        /// Disposes of the contained styles
        /// </summary>
        public void Dispose()
        {
            // Only the four child styles are released; Parent is not disposed here.
            this.PBackgroundStyle.Dispose();
            this.PTextStyle.Dispose();
            this.PBorderStyle.Dispose();
            this.PForegroundStyle.Dispose();
        }
        #endregion
        #region IDefault
        /// <summary>
        /// Indicates if class properties list contains any user modifications
        /// </summary>
        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // True only when every child style is default, text is hidden, AnimationSize is
                // 20 and PercentageAlignment is Left.
                return  this.PBackgroundStyle.IsDefault && 
                        this.PTextStyle.IsDefault && 
                        this.PBorderStyle.IsDefault &&
                        this.PForegroundStyle.IsDefault &&
                        !this.PTextVisible && 
                        this.PAnimationSize == 20 &&
                        this.PPercentageAlignment == LeftRightAlignment.Left;
            }
        }
        #endregion
        #region properties
        /// <summary>
        /// Indicates the BorderStyle of the Control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Category("Appearance")]
        [Description("Indicates the BorderStyle of the Control.")]
        public BorderStyle BorderStyle
        {
            get
            {
                return PBorderStyle;
            }
            set
            {
                this.PBorderStyle = value;
                // A style object assigned from outside is re-parented so its later changes still
                // reach this object's owner.
                this.PBorderStyle.Parent = this;
                DoRefresh();
            }
        }
        /// <summary>
        /// Determines whether the PropertyGrid should serialize the value of the BorderStyle
        /// </summary>
        public bool ShouldSerializeBorderStyle()
        {
            // Border is written to generated code only when it differs from its defaults.
            return !this.PBorderStyle.IsDefault;
        }
        /// <summary>
        /// Indicates the BackgroundStyle of the control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Category("Appearance")]
        [Description("Indicates the BackgroundStyle of the control.")]
        public PaintStyle BackgroundStyle
        {
            get
            {
                return PBackgroundStyle;
            }
            set
            {
                this.PBackgroundStyle = value;
                this.PBackgroundStyle.Parent = this;
                DoRefresh();
            }
        }
        /// <summary>
        /// Determines whether the PropertyGrid should serialize the value of the BackgroundStyle
        /// </summary>
        public bool ShouldSerializeBackgroundStyle()
        {
            return !this.PBackgroundStyle.IsDefault;
        }
        /// <summary>
        /// Indicates the TextStyle of the control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Category("Appearance")]
        [Description("Indicates the TextStyle of the control.")]
        public TextStyle TextStyle
        {
            get
            {
                return this.PTextStyle;
            }
            set
            {
                this.PTextStyle = value;
                this.PTextStyle.Parent = this;
                DoRefresh();
            }
        }
        /// <summary>
        /// Determines whether the PropertyGrid should serialize the value of the TextStyle
        /// </summary>
        public bool ShouldSerializeTextStyle()
        {
            return !this.PTextStyle.IsDefault;
        }
        /// <summary>
        /// Indicates the ForegroundStyle of the control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Category("Appearance")]
        [Description("Indicates the ForegroundStyle of the control.")]
        public PaintStyle ForegroundStyle
        {
            get
            {
                return this.PForegroundStyle;
            }
            set
            {
                this.PForegroundStyle = value;
                this.PForegroundStyle.Parent = this;
                DoRefresh();
            }
        }
        /// <summary>
        /// Determines whether the PropertyGrid should serializer the value of the BarStyle
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializeBarStyle()
        {
            // The method name does not follow the ForegroundStyle property name, so the designer's
            // name-based lookup will not pair it with that property.
            return !this.PForegroundStyle.IsDefault;
        }
        /// <summary>
        /// Indicates the visibility of text on top of the bar.
        /// </summary>
        [DefaultValue(false)]
        [Description("Indicates the visibility of text on top of the bar.")]
        public bool TextVisible
        {
            get
            {
                return this.PTextVisible;
            }
            set
            {
                this.PTextVisible = value;
                DoRefresh();
            }
        }
        /// <summary>
        /// Indicates the Size of the ProgressBar when Animated, in percentage.
        /// </summary>
        [DefaultValue(20)]
        [Description("Indicates the Size of the ProgressBar when Animated, in percentage.")]
        public int AnimationSize
        {
            get
            {
                return this.PAnimationSize;
            }
            set
            {
                // The value is stored as given; no range check is applied to the percentage.
                this.PAnimationSize =value;
                DoRefresh();
            }
        }
        /// <summary>
        /// Indicates the alignmnet of percentage sign in the text.
        /// </summary>
        [DefaultValue(LeftRightAlignment.Left)]
        [Description("Indicates the alignment of percentage sign in the text.")]
        public LeftRightAlignment PercentageAlignment
        {
            get
            {
                return this.PPercentageAlignment;
            }
            set
            {
                this.PPercentageAlignment = value;
                DoRefresh();
            }
        }
        #endregion
    }
}
