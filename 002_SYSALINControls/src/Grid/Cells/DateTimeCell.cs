using System;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Data;

namespace SYSALIN.Controls.Grid.Cells
{
    /// <summary>
    /// Cell that displays a confitionnally formated <c>DateTime</c> value
    /// </summary>
    public class DateTimeCell : TreeListCell
    {
        /// <summary>
        /// Short date pattern of the current culture.
        /// </summary>
        private string formatString = "{0:d}";

        /// <summary>
        /// Initializes a new instance of <see cref="SYSALIN.Controls.Grid.Cells.DateTimeCell"/>
        /// </summary>
        public DateTimeCell()
        {
        }

        /// <summary>
        /// Initializes a new instance of <see cref="SYSALIN.Controls.Grid.Cells.DateTimeCell"/>
        /// </summary>
        /// <param name="value"></param>
        public DateTimeCell(DateTime value)
            :base(value)
        {
            this.Value = value;
        }

        public string FormatString
        {
			get 
			{
				return formatString; 
			}
			set
			{
				formatString = value;
			}
        }

        /// <summary>
        /// Initializes a new instance of <see cref="SYSALIN.Controls.Grid.Cells.DateTimeCell"/>
        /// </summary>
        /// <param name="value"></param>
        public DateTimeCell(DateTime value, string formatString)
            : this(value)
        {
            this.Value = value;

			// A null or empty format keeps the default.
			if(!string.IsNullOrEmpty(formatString))
	            this.formatString = formatString;
        }

		/// <summary>
		/// Gets the formated string
		/// </summary>
        public override string Text
        {
            get
            {
				try
				{
					// A value that is not a DateTime, such as the empty string of a
					// default-constructed cell, falls back to its plain text. The column's
					// FormatString is not used here.
					return String.Format(this.formatString, (DateTime)this.Value);
				}
				catch (FormatException)
				{
					return this.Value == null ? "" : this.Value.ToString();
				}
				catch (InvalidCastException)
				{
					return this.Value == null ? "" : this.Value.ToString();
				}
            }
        }
    }
}
