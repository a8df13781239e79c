/*
 * Stores the per-column filter values and a flag that turns filtering on or off. Each change asks
 * the owning grid to filter again when the filter object is attached to a grid.
 */
namespace Draterio.Windows.Forms.v1.ListLib
{
    using System;
    using System.ComponentModel;
    using System.Drawing.Design;
    using System.Runtime.CompilerServices;

    [Serializable, TypeConverter(typeof(LLRichDataGridViewFilterConverter))]
    public class LLRichDataGridViewFilter
    {
        /// <summary>
        /// Stays null until a grid takes ownership. While it is null, setters only store their
        /// values.
        /// </summary>
        internal LLRichDataGridView Parent;
        protected object[] PFilter = new object[] { };
        protected bool PAllowFilter = true;

        public LLRichDataGridViewFilter()
        {
        }

        public bool ShouldSerializeFilter()
        {
            return this.PFilter.Length != 0;
        }

        [Description("Indicates whether filter should be applied for the column."), DefaultValue(true)]
        public bool AllowFilter
        {
            get
            {
                return this.PAllowFilter;
            }
            set
            {
                this.PAllowFilter = value;
                if (this.Parent != null)
                {
                    this.Parent.FilterColumns();
                }
            }
        }

        [Editor(typeof(LLFilterListUITypeEditor), typeof(UITypeEditor)), Description("Indicates the Filter values for the column.")]
        public object[] Filter
        {
            get
            {
                return this.PFilter;
            }
            set
            {
                // Null is turned into an empty array, so Filter and ShouldSerializeFilter never
                // return or read null.
                if (value == null)
                {
                    this.PFilter = new object[] {  };
                }
                else
                {
                    this.PFilter = value;
                }
                if (this.Parent != null)
                {
                    this.Parent.FilterColumns();
                }
            }
        }
    }
}
