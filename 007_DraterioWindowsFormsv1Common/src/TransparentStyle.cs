using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// This Class is used to store the Transparent Color Info for a control
    /// TransparentColor indicate the Normal Transparent mode of control when the Backcolor of Form and Backcolor of Control are same, in this case set the TransparentColor to Parent.BackColor to solve this problem 
    /// TransparencyType indicate the TransparencyType of the Control
    /// </summary>
    [Serializable()]
    [TypeConverter(typeof(TransparentStyleConverter))]
    public class TransparentStyle : IRefreshable, IDefault
    {
        //Transparent Color indicate the Normal Transparent mode of control when the Backcolor of Form and Backcolor of Control are same, 
        //in this case set the TransparentColor to Parent.BackColor to solve this problem 
        private Color PBackColor = SystemColors.Control;
        //indicate the TransparencyType of the Control
        private TransparencyTypes PTransparencyType;
        //the Parent of this object whose DoRefresh is called
        internal IRefreshable Parent;
        /// <summary>
        /// call Parent.DoRefresh when TransparentStyle is changed
        /// </summary>
        public void DoRefresh()
        {
            if (Parent != null)
                Parent.DoRefresh();
        }
        /// <summary>
        /// call Parent.DoRefresh when TransparentStyle is changed
        /// </summary>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null)
                Parent.DoRefresh(RefreshRactangle);
        }
        /// <summary>
        /// Indicates that TransparentStyle is Default mode, Default mode: No Backcolor, Standard Transparentcy
        /// </summary>
        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // Default means both the back colour equals SystemColors.Control and the type is
                // Default; changing either makes the object non-default.
                return !(this.PBackColor != SystemColors.Control || this.PTransparencyType != TransparencyTypes.Default);
            }
        }

        /// <summary>
        /// Indicates the Color to be used to draw transparent parts when TransparencyType is SolidBackColor.
        /// </summary>
        [Description("Indicates the Color to be used to draw transparent parts when TransparencyType is SolidBackColor.")]
        public Color BackColor
        {
            // The converter and serializer read IsDefault and ShouldSerializeBackColor, so the
            // default here must stay SystemColors.Control in all three places.
            get { return this.PBackColor; }
            set
            {
                // The new value is stored before DoRefresh so the parent repaints using it;
                // setting the same value still triggers a refresh.
                this.PBackColor = value;
                DoRefresh();
                return;
            }
        }
        public bool ShouldSerializeBackColor()
        {
            // A designer calls this to decide whether to write BackColor into generated code; it
            // must agree with ResetBackColor and IsDefault.
            return !this.PBackColor.Equals(SystemColors.Control);
        }

        /// <summary>
        /// Resets the BackColor Property to its default value.
        /// </summary>
        public void ResetBackColor()
        {
            // Goes through the setter so the parent is refreshed after a reset.
            BackColor = SystemColors.Control;
        }


        /// <summary>
        /// Indicates how the transparent parts of the control should be drawn, either as a solidcolor or the standard .Net way.
        /// </summary>
        [Description("Indicates how the transparent parts of the control should be drawn, either as a solidcolor or the standard .Net way.")]
        [DefaultValue(TransparencyTypes.Default)]
        public TransparencyTypes TransparencyType
        {
            get { return this.PTransparencyType; }
            set
            {
                // No DefaultValue on BackColor because Color cannot be a constant attribute
                // argument; this enum can, so TransparencyType relies on DefaultValue instead of
                // ShouldSerialize.
                this.PTransparencyType = value;
                DoRefresh();
                return;
            }
        }

    }
}
