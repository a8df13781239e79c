/*
 * Groups the four header state styles of a data grid view (hover, pressed, disabled, selected)
 * into one property the designer can edit. Each child style gets this object as its Parent, and
 * this object forwards refresh requests to its own Parent, so a change in any child reaches the
 * owning control. IsDefault and the ShouldSerialize methods let the designer skip state styles
 * that still hold their defaults.
 */
using System;
using System.Drawing;
using System.Xml.Serialization;
using Draterio.Windows.Forms.v1.Common;

using System.ComponentModel;
using System.ComponentModel.Design;


namespace Draterio.Windows.Forms.v1.EntryLib
{
    [Serializable()] //This is necessary so as the Form Editor will generate code for it!
    [TypeConverter(typeof(ELDataGridViewHeaderStateStylesConverter))]

    //------------------------------------------------------------------------------------------
	public class ELDataGridViewHeaderStateStyles : IRefreshable, IDefault
	{
        /// <summary>
        /// Set by the owner; while it is null, both DoRefresh overloads do nothing, so changes made
        /// before attachment cause no repaint.
        /// </summary>
        internal IRefreshable Parent; 

		//--------------------------------------------------------------------------------------
		public ELDataGridViewHeaderStateStyles()
		{
            // Field initializers have already created the four styles by the time this constructor
            // body runs, so they can be parented here.
            PHoverStyle.Parent = this; 
            PPressedStyle.Parent = this; 
            PDisabledStyle.Parent = this;
            PSelectedStyle.Parent = this; 
        }

		//--------------------------------------------------------------------------------------
        public void DoRefresh()
        {
            // Forwards the request up the chain; a child style calling this reaches the owning
            // control only if Parent is set.
            if (Parent != null)
                Parent.DoRefresh();
        }

		//--------------------------------------------------------------------------------------
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null)
            {
                // The rectangle is passed to the parent unchanged.
                Parent.DoRefresh(RefreshRactangle);
            }
        }

        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // True only when all four styles are default; one customized state makes the whole
                // group non-default.
                return (PHoverStyle.IsDefault &&
                    PPressedStyle.IsDefault &&
                    PDisabledStyle.IsDefault &&
                    PSelectedStyle.IsDefault);
            }
        }

        //------------------------------------------------------------------------------------------
        private ELDataGridViewHeaderStateStyle PHoverStyle = new ELDataGridViewHeaderStateStyle();
        /// <summary>
        /// Content visibility makes the designer serialize the style's own properties rather than
        /// assign a new object.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Indicates the Style that will be applied when Hover.")]
        public ELDataGridViewHeaderStateStyle HoverStyle
        {
            get { return PHoverStyle; }
            // Replacing the style reparents the new object to this group before refreshing, so
            // later changes inside it still propagate.
            set { PHoverStyle = value; PHoverStyle.Parent = this; DoRefresh(); }
        }

        //------------------------------
        public bool ShouldSerializeHoverStyle()
        {
            // The designer reads this through the ShouldSerialize naming pattern; a default hover
            // style produces no generated code.
            return !PHoverStyle.IsDefault;
        }

        //------------------------------------------------------------------------------------------
        private ELDataGridViewHeaderStateStyle PPressedStyle = new ELDataGridViewHeaderStateStyle();
        [Description("Indicates the Style that will be applied when Pressed.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ELDataGridViewHeaderStateStyle PressedStyle
        {
            get { return PPressedStyle; }
            set { PPressedStyle = value; PPressedStyle.Parent = this; DoRefresh(); }
        }

        //------------------------------
        public bool ShouldSerializePressedStyle()
        {
            return !PPressedStyle.IsDefault;
        }

        //------------------------------------------------------------------------------------------
        private ELDataGridViewHeaderStateStyle PDisabledStyle = new ELDataGridViewHeaderStateStyle();
        [Description("Indicates the Style that will be applied when Disabled.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ELDataGridViewHeaderStateStyle DisabledStyle
        {
            get { return PDisabledStyle; }
            set { PDisabledStyle = value; PDisabledStyle.Parent = this; DoRefresh(); }
        }
        //------------------------------
        public bool ShouldSerializeDisabledStyle()
        {
            return !PDisabledStyle.IsDefault;
        }

        //------------------------------------------------------------------------------------------
        private ELDataGridViewHeaderStateStyle PSelectedStyle = new ELDataGridViewHeaderStateStyle();
        [Description("Indicates the Style that will be applied when Selected.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ELDataGridViewHeaderStateStyle SelectedStyle
        {
            get { return PSelectedStyle; }
            set { PSelectedStyle = value; PSelectedStyle.Parent = this; DoRefresh(); }
        }

        //------------------------------
        public bool ShouldSerializeSelectedStyle()
        {
            return !PSelectedStyle.IsDefault;
        }

	}
}
