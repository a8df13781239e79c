/*
 * LLCarouselItemStyle stores the appearance of one carousel item: background, border, image and
 * text sub-styles, Office scheme and visual-style choices, a hover cursor and an item size. The
 * constructor sets each sub-style's Parent to this object, so a change in any sub-style calls
 * DoRefresh here, which forwards the call to this object's own Parent. Every property setter also
 * calls DoRefresh. IsDefault, the ShouldSerialize and Reset methods, and the DefaultValue
 * attributes all measure against the same initial values. The designer therefore writes only the
 * values that differ from these initial values.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

using Draterio.Windows.Forms.v1.Common;
using BorderStyle = Draterio.Windows.Forms.v1.Common.BorderStyle;

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// Represents the style of the carousel item.
    /// </summary>
    [TypeConverter(typeof(LLCarouselItemStyleConverter))]
    [Serializable()]
    public class LLCarouselItemStyle : IRefreshable, IDefault
    {
        #region Class Variable Declaration

        /// <summary>
        /// Set by the owning object inside the assembly. While it is null, refresh requests stop
        /// here and nothing is repainted.
        /// </summary>
        internal IRefreshable Parent;

        /// <summary>
        /// These initial values are the defaults. IsDefault, ShouldSerializeSize,
        /// ShouldSerializeCursor, ResetSize, ResetCursor and the DefaultValue attributes repeat
        /// them, so all of those must change together with them.
        /// </summary>
        protected PaintStyle PBackgroundStyle = new PaintStyle();
        protected BorderStyle PBorderStyle = new BorderStyle();
        protected ForegroundImageStyle PImageStyle = new ForegroundImageStyle();
        protected TextStyle PTextStyle = new TextStyle();

        protected Office2003Schemes POffice2003Scheme = Office2003Schemes.Blue;
        protected Office2007Schemes POffice2007Scheme = Office2007Schemes.ModernBlue;
        protected ControlVisualStyles PVisualStyle = ControlVisualStyles.Office2007;
        protected System.Windows.Forms.Cursor PCursor = System.Windows.Forms.Cursors.Hand;
        protected Size PSize = new Size(96, 64);

        #endregion 

        #region Public Constructor

        public LLCarouselItemStyle()
        {
            // Without these assignments, edits made to a sub-style would not reach this object and
            // would not trigger a repaint.
            PBackgroundStyle.Parent = this;
            PBorderStyle.Parent = this;
            PImageStyle.Parent = this;
            PTextStyle.Parent = this;
        }

        #endregion 

        #region IRefreshable Implementation

        /// <summary>
        /// Forwards a full refresh to the parent. Sub-styles call this method, so their changes
        /// travel up through this object.
        /// </summary>
        public void DoRefresh()
        {
            if (Parent != null)
            {
                Parent.DoRefresh();
            }
        }

        /// <summary>
        /// Same as DoRefresh, but passes the area to redraw along unchanged.
        /// </summary>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null)
            {
                Parent.DoRefresh(RefreshRactangle);
            }
        }

        #endregion 

        #region IDefault Implementation

        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // Returns true only when all four sub-styles report default and each plain value
                // equals its initial value. For example, a size of 96x65 alone makes it false.
                return
                    PBackgroundStyle.IsDefault &&
                    PBorderStyle.IsDefault &&
                    PImageStyle.IsDefault &&
                    PTextStyle.IsDefault &&
                    POffice2007Scheme == Office2007Schemes.ModernBlue &&
                    POffice2003Scheme == Office2003Schemes.Blue &&
                    PVisualStyle == ControlVisualStyles.Office2007 &&
                    PSize.Width == 96 && PSize.Height == 64 &&
                    PCursor.Equals(System.Windows.Forms.Cursors.Hand);
            }
        }

        #endregion 

        #region Properties

        /// <summary>
        /// Indicates the BackgroundStyle of the Item.
        /// </summary>		 
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Indicates the BackgroundStyle of the Item.")]
        [Category("Appearance")]
        public PaintStyle BackgroundStyle
        {
            get
            {
                return PBackgroundStyle;
            }
            set
            {
                // The replacement object is re-parented so that its later changes refresh this
                // item. A null value throws at the Parent assignment below.
                PBackgroundStyle = value;
                PBackgroundStyle.Parent = this;
                DoRefresh();
            }
        }

        /// <summary>
        /// By the designer's ShouldSerialize naming rule, the background's contents are written
        /// only when they differ from the default.
        /// </summary>
        public bool ShouldSerializeBackgroundStyle()
        {
            return !PBackgroundStyle.IsDefault;
        }

        /// <summary>
        /// Indicates the BorderStyle of the Item.
        /// </summary>	
        [Category("Appearance")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Indicates the BorderStyle of the Item.")]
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

        /// <summary>
        /// Indicates the ImageStyle of the Item.
        /// </summary>	
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Category("Appearance")]
        [Description("Indicates the ImageStyle of the Item.")]
        public ForegroundImageStyle ImageStyle
        {
            get
            {
                return PImageStyle;
            }
            set
            {
                PImageStyle = value;
                PImageStyle.Parent = this;
                DoRefresh();
            }
        }

        public bool ShouldSerializeImageStyle()
        {
            return !PImageStyle.IsDefault;
        }

        /// <summary>
        /// Indicates the TextStyle of the Item. 
        /// </summary>	
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Category("Appearance")]
        [Description("Indicates the TextStyle of the Item.")]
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

        public bool ShouldSerializeTextStyle()
        {
            return !PTextStyle.IsDefault;
        }

        /// <summary>
        /// The DefaultValue attribute takes the place of a ShouldSerialize method here, and its
        /// value matches the field initializer Office2003Schemes.Blue.
        /// </summary>
        [Category("Appearance")]
        [Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.")]
        [DefaultValue(Office2003Schemes.Blue)]
        public Office2003Schemes Office2003Scheme
        {
            get
            {
                return POffice2003Scheme;
            }
            set
            {
                POffice2003Scheme = value;
                DoRefresh();
            }
        }

        [Category("Appearance")]
        [Description("Indicates the Office2007 Scheme to be used to draw the Control.")]
        [DefaultValue(Office2007Schemes.ModernBlue)]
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

        [Category("Appearance")]
        [Description("Indicates the VisualStyle of the Control.")]
        [DefaultValue(ControlVisualStyles.Office2007)]
        public ControlVisualStyles VisualStyle
        {
            get
            {
                return PVisualStyle;
            }
            set
            {
                PVisualStyle = value;
                DoRefresh();
            }
        }

        /// <summary>
        /// The cursor that appears when mouse passes over the Item.
        /// </summary>	
        [Category("Appearance")]
        [Description("The cursor that appears when mouse passes over the Item.")]
        public System.Windows.Forms.Cursor Cursor
        {
            // The cursor has no DefaultValue attribute. ShouldSerializeCursor and ResetCursor
            // compare against Cursors.Hand instead.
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

        public bool ShouldSerializeCursor()
        {
            return !PCursor.Equals(System.Windows.Forms.Cursors.Hand);
        }

        public void ResetCursor()
        {
            // The reset goes through the property setter, so it also triggers a refresh.
            Cursor = System.Windows.Forms.Cursors.Hand;
        }

        /// <summary>
        /// Indicates the Size of the Item.
        /// </summary>	
        [Category("Appearance")]
        [Description("Indicates the Size of the Item.")]
        public Size Size
        {
            get
            {
                return PSize;
            }
            set
            {
                // Size is a value type, so it needs no Parent wiring; the setter only stores the
                // value and refreshes.
                PSize = value;
                DoRefresh();
            }
        }

        public bool ShouldSerializeSize()
        {
            // Returns true if either dimension differs from 96x64; for example, 96x80 is
            // serialized.
            return PSize.Width != 96 || PSize.Height != 64;
        }

        public void ResetSize()
        {
            // Like ResetCursor, this goes through the setter so the owner is refreshed.
            Size = new Size(96, 64);
        }

        #endregion 
    }
}
