using System;
using System.Drawing;
using System.Xml.Serialization;
using Draterio.Windows.Forms.v1.Common;

using System.ComponentModel;
using System.ComponentModel.Design;

#if NETFW20  
#endif

namespace Draterio.Windows.Forms.v1.EntryLib
{
    [Serializable()] //This is necessary so as the Form Editor will generate code for it!
    [TypeConverter(typeof(ELTabButtonStateStylesConverter))]

    //------------------------------------------------------------------------------------------
	public class ELTabButtonStateStyles : IRefreshable, IDisposable, IDefault
	{
        internal IRefreshable Parent; 

		//--------------------------------------------------------------------------------------
		public ELTabButtonStateStyles()
		{
            PHoverStyle.Parent = this; 
            PDisabledStyle.Parent = this;
            PPressedStyle.Parent = this; 
        }

		//--------------------------------------------------------------------------------------
        public void DoRefresh()
        {
            if (Parent != null)
                Parent.DoRefresh();
        }

		//--------------------------------------------------------------------------------------
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null)
            {
                Parent.DoRefresh(RefreshRactangle);
            }
        }

        public void Dispose()
        {
            this.PHoverStyle.Dispose();
            this.PDisabledStyle.Dispose();
            this.PPressedStyle.Dispose();
        }

        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                return (PHoverStyle.IsDefault &&
                    PDisabledStyle.IsDefault &&
                    PPressedStyle.IsDefault);
            }
        }

        //------------------------------------------------------------------------------------------
        private ELTabButtonStateStyle PHoverStyle = new ELTabButtonStateStyle();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Indicates the Style that will be applied when Hover.")]
        public ELTabButtonStateStyle HoverStyle
        {
            get { return PHoverStyle; }
            set 
            {
                PHoverStyle = value;
                PHoverStyle.Parent = this; 
                DoRefresh();
            }
        }
        //------------------------------
        public bool ShouldSerializeHoverStyle()
        {
            return !PHoverStyle.IsDefault;
        }

        //------------------------------------------------------------------------------------------
        private ELTabButtonStateStyle PDisabledStyle = new ELTabButtonStateStyle();
        [Description("Indicates the Style that will be applied when Disabled.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ELTabButtonStateStyle DisabledStyle
        {
            get { return PDisabledStyle; }
            set 
            {
                PDisabledStyle = value;
                PDisabledStyle.Parent = this; 
                DoRefresh();
            }
        }
        //------------------------------
        public bool ShouldSerializeDisabledStyle()
        {
            return !PDisabledStyle.IsDefault;
        }

        //------------------------------------------------------------------------------------------
        private ELTabButtonStateStyle PPressedStyle = new ELTabButtonStateStyle();
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Indicates the Style that will be applied when Pressed.")]
        public ELTabButtonStateStyle PressedStyle
        {
            get { return PPressedStyle; }
            set
            {
                PPressedStyle = value;
                PPressedStyle.Parent = this; 
                DoRefresh();
            }
        }

        //------------------------------
        public bool ShouldSerializePressedStyle()
        {
            return !PPressedStyle.IsDefault;
        }


	}
}
