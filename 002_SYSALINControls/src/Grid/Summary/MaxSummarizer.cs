/*
 * Tracks the largest numeric cell value. After Reset it starts from double.MinValue, so the first
 * value that parses replaces it.
 */
using System;

using SYSALIN.Controls.Grid.Data;

namespace SYSALIN.Controls.Grid.Summary
{
	/// <summary>
	/// Summary description for MaxSummarizer.
	/// </summary>
	public class MaxSummarizer : SummarizerBase
	{
		public MaxSummarizer()
		{
			Reset();
		}

        public override double GetValue()
        {
            // MinValue means no cell has parsed yet, so the value reads as 0; GetText still prints
            // the raw field.
            if(value == double.MinValue)
                return 0;
            return value;  
        }

		public override string GetText()
		{
			return value.ToString();
		}

		public override void Summarize(TreeListCell cell)
		{
			base.Summarize(cell);

		    try
		    {
			    // Cells whose value does not parse as a double are skipped, but the base call has
			    // already counted them.
			    double oValue = double.Parse(cell.Value.ToString());
			    if(oValue > value)
			    {
					SetValue(oValue);
			    }
            }
            catch (Exception)
            {
                ;
            }
		}

		public override void Calculate()
		{
		}

        public override void Reset()
        {
            value = double.MinValue;
        }
	}
}
