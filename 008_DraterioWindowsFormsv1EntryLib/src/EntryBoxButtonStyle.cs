/*
 * Holds the settings for an entry box's buttons: their size, the gap between them and the button
 * collection. Each property change calls DoRefresh, which passes the request up to Parent when one
 * is set. The button collection points back to this object, so its changes travel the same path.
 * The ShouldSerialize and Reset methods tell the designer when a value differs from its default.
 */
namespace Draterio.Windows.Forms.v1.EntryLib
{
    using System;
    using System.Drawing;
    using System.Drawing.Design;
    using System.ComponentModel;
    using System.ComponentModel.Design.Serialization;
    using System.Windows.Forms;
    using System.Drawing.Drawing2D;

    using Draterio.Windows.Forms.v1.Common;

    [Serializable]
    [TypeConverter(typeof(EntryBoxButtonStyleConverter))]
    public class EntryBoxButtonStyle : IRefreshable, IDefault
    {
        /// <summary>
        /// Set by the owner; while it is null, refresh requests stop here.
        /// </summary>
        internal IRefreshable Parent;
        protected Size PButtonSize = Size.Empty;
        protected int PButtonGap = 1;
        protected ELEntryBoxButtonCollection PButtons = new ELEntryBoxButtonCollection();

        public EntryBoxButtonStyle()
        {
            // The collection's Parent is set here and again in the Buttons setter whenever the
            // collection is replaced, so its refreshes always reach this style.
            PButtons.Parent = this;
        }

        #region IRefreshable Members

        public void DoRefresh()
        {
            if (Parent != null)
            {
                Parent.DoRefresh();
            }
        }

        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null)
            {
                Parent.DoRefresh(RefreshRactangle);
            }
        }

        #endregion

        #region IDefault Members

        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // True only when the size is empty, the gap is zero and there are no buttons. A
                // new instance has a gap of 1, so it does not count as default until ButtonGap is
                // set to 0.
                if ((PButtonSize == Size.Empty)
                    && (PButtonGap == 0)
                    && (PButtons.Count == 0))
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }
        }

        #endregion

        [Description("Indicates the desired size of the ELEntryBoxButton.")]
        public Size ButtonSize
        {
            get
            {
                return PButtonSize;
            }
            set
            {
                PButtonSize = value;
                DoRefresh();
            }
        }

        /// <summary>
        /// Size.Empty (0,0) means no size has been set, and it is left out of generated code.
        /// </summary>
        public bool ShouldSerializeButtonSize()
        {
            if (PButtonSize.Equals(Size.Empty))
                return false;
            else
                return true;
        }

        public void ResetButtonSize()
        {
            ButtonSize = Size.Empty;
        }

        [Description("Indicates the Gap between ELEntryBoxButtons.")]
        [DefaultValue(1)]
        public int ButtonGap
        {
            get
            {
                return PButtonGap;
            }
            set
            {
                PButtonGap = value;
                DoRefresh();
            }
        }

        [Description("Indicates a Collection of ELEntryBoxButtons.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ELEntryBoxButtonCollection Buttons
        {
            get
            {
                return PButtons;
            }
            set
            {
                PButtons = value;
                // Re-parents the incoming collection so its refreshes reach this style; a null
                // value throws here.
                PButtons.Parent = this;
                DoRefresh();
            }
        }

        public bool ShouldSerializeButtons()
        {
            if (PButtons.Count == 0)
                return false;
            else
                return true;
        }

        public void ResetButtons()
        {
            // Clears the existing collection in place rather than replacing it, so its Parent
            // stays set.
            Buttons.Clear();
        }
    }
}
