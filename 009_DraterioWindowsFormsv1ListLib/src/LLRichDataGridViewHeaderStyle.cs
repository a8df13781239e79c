using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
 
namespace Draterio.Windows.Forms.v1.ListLib
{
	/// <summary>
	/// Represents the Header that appears on <see cref="LLRichDataGridView"/> Control
	/// </summary>
    [Serializable]
    [TypeConverter(typeof(LLRichDataGridViewHeaderStyleConverter))]
	public class LLRichDataGridViewHeaderStyle : Common.IRefreshable, Common.IDefault, System.ICloneable
	{
        /// <summary>
        /// Changes are passed up through Parent; a style not yet attached to an owner refreshes
        /// nothing.
        /// </summary>
        internal Common.IRefreshable Parent = null;
        
        protected Common.PaintStyle PBackgroundStyle = new Common.PaintStyle();
        protected Color PBorderColor = SystemColors.ActiveCaption;
        protected LLRichDataGridViewHeaderStateStyles PStateStyles = new LLRichDataGridViewHeaderStateStyles();

		/// <summary>
		/// The control refreshes the cell or row and invalidates them.
		/// </summary>
		public void DoRefresh()
		{
			if (Parent != null) {
				Parent.DoRefresh();
			}
		}

		public void DoRefresh(Rectangle RefreshRactangle)
		{
			if (Parent != null) {
				Parent.DoRefresh(RefreshRactangle);
			}
		}

        /// <summary>
        /// Gets or sets a value if all properties are default.
        /// </summary>
        [Browsable(false)]
        public bool IsDefault
        {
            // Used by the owner to skip serializing the whole header style when nothing differs
            // from a new instance.
            get { return (PBackgroundStyle.IsDefault && PBorderColor == SystemColors.ActiveCaption && PStateStyles.IsDefault); }
        }

        /// <summary>
		/// Initializes a new instance of the LLRichDataGridViewHeaderStyle class.
		/// </summary>
		public LLRichDataGridViewHeaderStyle()
		{
			// Child styles report their changes through this object, so the back-links must be set
			// before any change.
			PBackgroundStyle.Parent = this;
            PStateStyles.Parent = this;
		}

        /// <summary>
        /// Creates a copy of this header style.
        /// </summary>
        /// <returns>The new header style.</returns>

        public object Clone()
        {
            LLRichDataGridViewHeaderStyle NewStyle = new LLRichDataGridViewHeaderStyle();

            // Assigning through the setters re-parents the copies to the new style; the border
            // colour is a value copy.
            NewStyle.BackgroundStyle = (Draterio.Windows.Forms.v1.Common.PaintStyle)this.PBackgroundStyle.Clone();
            NewStyle.BorderColor = this.PBorderColor;
            NewStyle.StateStyles = (LLRichDataGridViewHeaderStateStyles)this.PStateStyles.Clone();

            return NewStyle;
        }

		/// <summary>
		/// Gets or sets a background style.
		/// </summary>
		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Description("Indicates the BackgroundStyle of the Header."),
		Category("Appearance")]
		public Common.PaintStyle BackgroundStyle
		{
			get
			{
				return PBackgroundStyle;
			}
			set
			{
				PBackgroundStyle = value;
				// An assigned style is re-parented to this header, so null is not accepted here.
				PBackgroundStyle.Parent = this;
				DoRefresh();
			}
		}

        /// <summary>
        /// Returns a value if something is to be serialized
        /// </summary>
        /// <returns>Boolean true if is something to be serialized</returns>

        public bool ShouldSerializeBackgroundStyle()
        {
            return !PBackgroundStyle.IsDefault;
        }

		/// <summary>
		/// Gets or sets color of the Border to be drawn.
		/// </summary>
		[
		Description("Indicates the Color of the Border to be drawn."),
		Category("Appearance")]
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

        /// <summary>
        /// Returns a value if something is to be serialized
        /// </summary>
        /// <returns>Boolean true if is something to be serialized</returns>

        public bool ShouldSerializeBorderColor()
        {
            // SystemColors.ActiveCaption is a named system colour, so a plain colour with the same
            // ARGB is not equal and is still serialized.
            return !(PBorderColor.Equals(SystemColors.ActiveCaption));
        }

        /// <summary>
        /// Resets all specified properties.
        /// </summary>

        public void ResetBorderColor()
        {
            this.BorderColor = SystemColors.ActiveCaption;
        }

		/// <summary>
		/// Gets or sets a row state styles collection.
		/// </summary>
		[
		DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
		Description("Indicates the StateStyles of the Header."),
		Category("Appearance")]
		public LLRichDataGridViewHeaderStateStyles StateStyles
		{
			get
			{
				return PStateStyles;
			}
			set
			{
				// Like BackgroundStyle, the new collection is re-parented to this header and a
				// refresh is done, so its later changes reach this header.
				PStateStyles = value;
				if (PStateStyles != null) {
					PStateStyles.Parent = this;
				}
				DoRefresh();
			}
		}

        /// <summary>
        /// Returns a value if something is to be serialized
        /// </summary>
        /// <returns>Boolean true if is something to be serialized</returns>

        public bool ShouldSerializeStateStyles()
        {
            return !(PStateStyles.IsDefault);
        }

	}
}
