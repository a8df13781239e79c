/*
 * Holds the button settings for a rich data-grid cell: a size, a gap between buttons, a visibility
 * mode and a button collection. Each setter forwards a refresh up the Parent chain. The
 * ShouldSerialize and IsDefault members treat Size.Empty, gap 1, no buttons and EditingCell as the
 * unchanged state.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib
{
    [TypeConverter(typeof(LLRichDataGridViewCellButtonStyleConverter))]
    public class LLRichDataGridViewCellButtonStyle : IRefreshable, IDefault, ICloneable 
    {
        /// <summary>
        /// Set by the owner; while it is null, both DoRefresh overloads do nothing.
        /// </summary>
        internal IRefreshable Parent = null;

        public LLRichDataGridViewCellButtonStyle()
        {
            // The collection receives this style as its parent; the Buttons setter repeats this
            // for any collection assigned later.
            PButtons.Parent = this;
            
        }
        protected Size PButtonSize = Size.Empty;
        protected LLRichDataGridViewCellButtonCollection PButtons = new LLRichDataGridViewCellButtonCollection();
        protected int PButtonGap = 1;
        protected CellButtonVisibility PButtonVisibility = CellButtonVisibility.EditingCell;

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

        [System.ComponentModel.Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // True only when all four fields equal their initial values; for example, a style
                // with gap 2 and no buttons is not default.
                return (PButtonSize == Size.Empty && PButtonGap == 1 && PButtons.Count == 0 && PButtonVisibility == CellButtonVisibility.EditingCell);
            }
        }
        public object Clone()
        {
            // The copy starts from defaults, takes the three scalar values through its setters,
            // and gets every button of this collection through Add on its own, separate collection
            // object.
            LLRichDataGridViewCellButtonStyle d = new LLRichDataGridViewCellButtonStyle();
            d.ButtonGap = PButtonGap ;
            d.ButtonSize = PButtonSize;
            d.ButtonVisibility = PButtonVisibility;
            foreach (LLRichDataGridViewCellButton b in PButtons)
            {
                d.Buttons.Add(b);
            }
            return d;
        }
        [Description("Indicates the desired size of the LLRichDataGridViewCellButton.")] 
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
        /// ButtonSize has no DefaultValue attribute, so this method decides persistence: only a
        /// size other than Size.Empty is written.
        /// </summary>
        public bool ShouldSerializeButtonSize()
        {
            return !PButtonSize.Equals(Size.Empty);
        }

        public void ResetButtonSize()
        {
            ButtonSize = Size.Empty;
        }

        [Description("Indicates the Gap between LLRichDataGridViewCellButtons."),DefaultValue(1)]        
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
        [Description("Indicates a Collection of LLRichDataGridViewCellButtons."),DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]        
        public LLRichDataGridViewCellButtonCollection Buttons
        {
            get
            {
                return PButtons;
            }
            set
            {
                PButtons = value;
                PButtons.Parent = this;
                DoRefresh();
            }
        }

        /// <summary>
        /// The collection is persisted by content and only when it holds at least one button;
        /// ResetButtons empties the current collection rather than replacing it.
        /// </summary>
        public bool ShouldSerializeButtons()
        {
            return (PButtons.Count > 0);

        }

        public void ResetButtons()
        {
            Buttons.Clear();
        }
        [Description("Indicates the Visibility mode of the buttons."),DefaultValue(CellButtonVisibility.EditingCell)]        
        public CellButtonVisibility ButtonVisibility
        {
            get
            {
                return PButtonVisibility;
            }
            set
            {
                PButtonVisibility = value;
                DoRefresh();
            }
        }

    }
}
