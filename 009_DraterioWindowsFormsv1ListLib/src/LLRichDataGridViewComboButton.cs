using System;
using System.ComponentModel;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
 
namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// Contains properties necessary to style a ComboBox button..
    /// </summary>
    [Serializable()]
    [TypeConverter(typeof(LLRichDataGridViewComboButtonConverter))]    
    public class LLRichDataGridViewComboButton : LLComboBoxButton
    {
        /// <summary>
        /// By default the button shows only in the cell being edited; this matches the DefaultValue
        /// attribute, which the designer uses to decide serialization.
        /// </summary>
        protected CellButtonVisibility PButtonVisibility = CellButtonVisibility.EditingCell;

        /// <summary>
        /// Initializes a new instance of the 
        /// <see cref="LLRichDataGridViewComboButton"/> class.
        /// </summary>
        public LLRichDataGridViewComboButton()
        {
        }

        /// <summary>
        /// Gets or sets the visibility mode of the buttons.
        /// </summary>        
        [Description("Indicates the Visibility mode of the buttons.")]
        [DefaultValue(CellButtonVisibility.EditingCell)]
        public CellButtonVisibility ButtonVisibility
        {
            get { return PButtonVisibility; }
            // Every set refreshes, even if the value is unchanged.
            set { PButtonVisibility = value; base.DoRefresh(); }
        }
    }
}
