using System;
using Draterio.Windows.Forms.v1.Common;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.ComponentModel.Design;
using BorderStyle = Draterio.Windows.Forms.v1.Common.BorderStyle;


namespace Draterio.Windows.Forms.v1.EntryLib
{
    /// <summary>
    /// This class represents the GroupBox Caption Styles used by Entry Library.
    /// </summary>
	[Serializable]
    [TypeConverter(typeof(GroupBoxCaptionStyleConverter))]
	public class GroupBoxCaptionStyle : IRefreshable, IDisposable, IDefault
	{
		#region Data Members
		/// <summary>
		/// The owning control; refresh requests from the child styles are forwarded through this
		/// object to it.
		/// </summary>
		internal IRefreshable Parent = null;
        /// <summary>
        /// Each child style gets this instance as its Parent in the constructor, so a change inside
        /// a child reaches the control through DoRefresh here.
        /// </summary>
        protected PaintStyle PBackgroundStyle = new PaintStyle();
        protected TextStyle PTextStyle = new TextStyle();
        protected BackgroundImageStyle PBackgroundImageStyle = new BackgroundImageStyle();
        protected ForegroundImageStyle PForegroundImageStyle = new ForegroundImageStyle();
        protected BorderStyle PBorderStyle = new BorderStyle();
        protected PaintStyle PFlashStyle = new PaintStyle();
        /// <summary>
        /// Keep these initial values in step with IsDefault, the ShouldSerialize methods and the
        /// Reset methods, which repeat them as literals.
        /// </summary>
        protected Size PSize = new Size(96, 24);
        protected bool PVisible = true;
        protected ContentAlignment PAlign = ContentAlignment.MiddleLeft;
        protected Point PPositionIndent = new Point(12, 0);
        protected Office2003Schemes POffice2003Scheme = Office2003Schemes.Default2003;
        protected Office2007Schemes POffice2007Scheme = Office2007Schemes.Blue2007;
        protected ControlVisualStyles PVisualStyle = ControlVisualStyles.Office2007;
        /// <summary>
        /// Cursors.Default is a shared cursor instance, so a reference comparison in IsDefault
        /// holds only while this same instance is kept.
        /// </summary>
        protected Cursor PCursor = Cursors.Default;
		#endregion

        #region Constructor
        /// <summary>
        /// Create a new instance of the GroupBoxCaptionStyle.
        /// </summary>
		public GroupBoxCaptionStyle()
		{
			// Wiring the parents here is what makes edits to nested style properties trigger a
			// repaint; a child created without this link would change silently.
			PBackgroundStyle.Parent = this;
			PTextStyle.Parent = this;
			PBackgroundImageStyle.Parent = this;
			PForegroundImageStyle.Parent = this;
			PBorderStyle.Parent = this;
			PFlashStyle.Parent = this;
		}
        #endregion

        #region Nested Methods
        /// <summary>
        /// Causes the control to initiate refresh and request a repaint.
        /// </summary>
		public void DoRefresh()
		{
			if (Parent != null)
			{
				Parent.DoRefresh();
			}
		}

        /// <summary>
        /// Causes the control to initiate refresh for a rectangle and request a repaint for that area.
        /// </summary>
		public void DoRefresh(Rectangle RefreshRactangle)
		{
			if (Parent != null)
			{
				Parent.DoRefresh(RefreshRactangle);
			}
		}

        /// <summary>
        /// This method releases the resources created by the instance of the GroupBoxCaptionStyle.
        /// </summary>
        public void Dispose()
        {
            // PFlashStyle is not disposed here, although it is created and owned the same way as
            // PBackgroundStyle.
            PBackgroundStyle.Dispose();
            PTextStyle.Dispose();
            PBackgroundImageStyle.Dispose();
            PForegroundImageStyle.Dispose();
            PBorderStyle.Dispose();
        }

        /// <summary>
        /// Indicates whether the properties of the GroupBoxCaptionStyle have their default values.
        /// </summary>
        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // Nested styles are asked for their own IsDefault, so one changed nested property
                // makes the whole caption style non-default.
                return (
                    PBackgroundStyle.IsDefault &&
                    PTextStyle.IsDefault &&
                    PBackgroundImageStyle.IsDefault &&
                    PForegroundImageStyle.IsDefault &&
                    PBorderStyle.IsDefault &&
                    PSize.Width == 96 &&
                    PSize.Height == 24 &&
                    PVisible == true &&
                    PAlign == ContentAlignment.MiddleLeft &&
                    PPositionIndent.X == 12 &&
                    PPositionIndent.Y == 0 &&
                    POffice2003Scheme == Office2003Schemes.Default2003 &&
                    POffice2007Scheme == Office2007Schemes.Blue2007 &&
                    PVisualStyle == ControlVisualStyles.Office2007 &&
                    PCursor == Cursors.Default &&
                    PFlashStyle.IsDefault
                    );
            }
        }
        #endregion

        #region Administration
        #region Sizes
        /// <summary>
        /// Indicates the Size of the Caption.
        /// </summary>
        [Description("Indicates the Size of the Caption.")]
        public Size Size
        {
            get
            {
                return PSize;
            }
            set
            {
                // Size is a value type, so only assigning the whole Size triggers a refresh; there
                // is no way to change Width alone through the returned copy.
                PSize = value;
                DoRefresh();
            }
        }
        /// <summary>
        /// Indicates whether the Size should be serialized.
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializeSize()
        {
            // Default 96 x 24; a caption of exactly that size is left out of designer code.
            return (!PSize.Equals(new Size(96, 24)));
        }
        /// <summary>
        /// Resets the Size to the Default value.
        /// </summary>
        public void ResetSize()
        {
            Size = new Size(96, 24);
        }
        #endregion
        #region Cursors
        /// <summary>
        /// The cursor that appears when mouse passes over the Caption.
        /// </summary>
        [Description("The cursor that appears when mouse passes over the Caption.")]
        public Cursor Cursor
        {
            get
            {
                return PCursor;
            }
            set
            {
                PCursor = value;
                DoRefresh();
            }
        }
        /// <summary>
        /// Indicates whether the Cursor should be serialized.
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializeCursor()
        {
            // Compared with Equals against the shared default cursor; any other cursor, even one
            // looking the same, is serialized.
            return (!PCursor.Equals(Cursors.Default));
        }
        /// <summary>
        /// Resets the Cursor to the Default value.
        /// </summary>
        public void ResetCursor()
        {
            Cursor = Cursors.Default;
        }
        #endregion
        #region Boolean
        /// <summary>
        /// Indicates the Visibility.
        /// </summary>
        [
        Description("Indicates the Visibility."),
        DefaultValue(true)
        ]
        public bool Visible
        {
            get
            {
                return PVisible;
            }
            set
            {
                PVisible = value;
                DoRefresh();
            }
        }
        #endregion
        #region Styles
        /// <summary>
        /// Indicates the BorderStyle of the Caption.
        /// </summary>
        [
        Description("Indicates the BorderStyle of the Caption."),
        Category("Appearance"),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
        ]
        public BorderStyle BorderStyle
        {
            get
            {
                return PBorderStyle;
            }
            set
            {
                // A null value is not checked and would throw on the Parent assignment that
                // follows.
                PBorderStyle = value;
                // The new style is adopted by this caption so its own changes refresh the control;
                // the replaced style keeps its old Parent and is not disposed.
                PBorderStyle.Parent = this;
                DoRefresh();
            }
        }
        /// <summary>
        /// Indicates whether the BorderStyle should be serialized.
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializeBorderStyle()
        {
            // Combined with DesignerSerializationVisibility.Content, the designer writes the
            // nested properties only when something in them differs from default.
            return (!PBorderStyle.IsDefault);
        }
        /// <summary>
        /// Indicates the BackgroundStyle of the control.
        /// </summary>
        [
        Description("Indicates the BackgroundStyle of the control."),
        Category("Appearance"),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
        ]
        public PaintStyle BackgroundStyle
        {
            get
            {
                return PBackgroundStyle;
            }
            set
            {
                // Same adoption rule as BorderStyle: a replacement style must be re-parented here
                // or its changes would not repaint.
                PBackgroundStyle = value;
                PBackgroundStyle.Parent = this;
                DoRefresh();
            }
        }
        /// <summary>
        /// Indicates whether the BackgroundStyle should be serialized.
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializeBackgroundStyle()
        {
            return (!PBackgroundStyle.IsDefault);
        }
        /// <summary>
        /// Indicates the TextStyle of the control.
        /// </summary>
        [
        Description("Indicates the TextStyle of the control."),
        Category("Appearance"),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
        ]
        public TextStyle TextStyle
        {
            get
            {
                return PTextStyle;
            }
            set
            {
                PTextStyle = value;
                PTextStyle.Parent = this;
                DoRefresh();
            }
        }
        /// <summary>
        /// Indicates whether the TextStyle should be serialized.
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializeTextStyle()
        {
            return (!PTextStyle.IsDefault);
        }
        /// <summary>
        /// Indicates the BackgroundImageStyle of the control.
        /// </summary>
        [
        Description("Indicates the BackgroundImageStyle of the control."),
        Category("Appearance"),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
        ]
        public BackgroundImageStyle BackgroundImageStyle
        {
            get
            {
                return PBackgroundImageStyle;
            }
            set
            {
                PBackgroundImageStyle = value;
                PBackgroundImageStyle.Parent = this;
                DoRefresh();
            }
        }
        /// <summary>
        /// Indicates whether the BackgroundImageStyle should be serialized.
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializeBackgroundImageStyle()
        {
            return (!PBackgroundImageStyle.IsDefault);
        }
        /// <summary>
        /// Indicates the ForegroundImageStyle of the control.
        /// </summary>
        [
        Description("Indicates the ForegroundImageStyle of the control."),
        Category("Appearance"),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
        ]
        public ForegroundImageStyle ForegroundImageStyle
        {
            get
            {
                return PForegroundImageStyle;
            }
            set
            {
                PForegroundImageStyle = value;
                PForegroundImageStyle.Parent = this;
                DoRefresh();
            }
        }
        /// <summary>
        /// Indicates whether the ForegroundImageStyle should be serialized.
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializeForegroundImageStyle()
        {
            return (!PForegroundImageStyle.IsDefault);
        }
        #endregion
        #region Point
        /// <summary>
        /// Indicates the indent values for the Caption to be positioned.
        /// </summary>
        [
        Description("Indicates the indent values for the Caption to be positioned.")
        ]
        public Point PositionIndent
        {
            get
            {
                return PPositionIndent;
            }
            set
            {
                // Point is a value type, so changing X or Y on the returned copy has no effect;
                // assign a whole Point.
                PPositionIndent = value;
                DoRefresh();
            }
        }
        /// <summary>
        /// Indicates whether the PositionIndent should be serialized.
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializePositionIndent()
        {
            // Default indent is 12 on X and 0 on Y.
            return (!PPositionIndent.Equals(new Point(12, 0)));
        }
        /// <summary>
        /// Resets the PositionIndent to the Default value.
        /// </summary>
        public void ResetPositionIndent()
        {
            PositionIndent = new Point(12, 0);
        }
        #endregion
        #region Office2003Scheme
        /// <summary>
        /// Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.
        /// </summary>
        [
        Category("Appearance"),
        Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003."),
        DefaultValue(Office2003Schemes.Default2003)
        ]
        public Office2003Schemes Office2003Scheme
        {
            get
            {
                return POffice2003Scheme;
            }
            set
            {
                // Stored regardless of VisualStyle; it only matters when VisualStyle selects
                // Office2003.
                POffice2003Scheme = value;
                DoRefresh();
            }
        }
        #endregion
        #region Office2007Scheme
        /// <summary>
        /// Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007.
        /// </summary>
        [
        Category("Appearance"),
        Description("Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007."),
        DefaultValue(Office2007Schemes.Blue2007)
        ]
        public Office2007Schemes Office2007Scheme
        {
            get
            {
                return POffice2007Scheme;
            }
            set
            {
                POffice2007Scheme = value;
                DoRefresh();
            }
        }
        #endregion
        #region Styles
        /// <summary>
        /// Indicates the VisualStyle of the Control.
        /// </summary>
        [
        Category("Appearance"),
        Description("Indicates the VisualStyle of the Control."),
        DefaultValue(ControlVisualStyles.Office2007)
        ]
        public ControlVisualStyles VisualStyle
        {
            get
            {
                return PVisualStyle;
            }
            set
            {
                // Switching the visual style decides which of the two scheme properties is used
                // when painting.
                PVisualStyle = value;
                DoRefresh();
            }
        }
		/// <summary>
        /// Indicates the FlashStyle of the Caption.
		/// </summary>
        [
        Category("Appearance"),
        Description("Indicates the FlashStyle of the Caption."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
        ]
        public PaintStyle FlashStyle
		{
			get
			{
				return PFlashStyle;
			}
			set
			{
				// The replaced flash style is neither disposed nor detached; the new one is
				// parented so its changes repaint.
				PFlashStyle = value;
				PFlashStyle.Parent = this;
				DoRefresh();
			}
		}
        /// <summary>
        /// Indicates whether the FlashStyle should be serialized.
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializeFlashStyle()
        {
            return (!PFlashStyle.IsDefault);
        }
        #endregion
        #region Align
        /// <summary>
        /// Indicates the Alignment of the Caption.
        /// </summary>
        [
        Description("Indicates the Alignment of the Caption."),
        DefaultValue(ContentAlignment.MiddleLeft)
        ]
        public ContentAlignment Align
        {
            get
            {
                return PAlign;
            }
            set
            {
                PAlign = value;
                DoRefresh();
            }
        } 
        #endregion
        #endregion
    }


}
