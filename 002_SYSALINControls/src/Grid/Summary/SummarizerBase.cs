/*
 * Base for summary calculations. Summarize counts each cell passed in, subclasses keep the running
 * value, and Reset here clears only the count.
 */
using SYSALIN.Controls.Grid.Data;

namespace SYSALIN.Controls.Grid.Summary
{
	/// <summary>
	/// Summary description for SumarizerBase.
	/// </summary>
	public abstract class SummarizerBase
	{
		protected 	int 	count;
		protected 	double 	value;

		public abstract string GetText();
		public abstract void Calculate();

		public virtual double GetValue()
		{
			return value;
		}

		public virtual void SetValue(double value)
		{
			this.value = value;
		}

		public virtual int GetCount()
		{
			return count;
		}

		public virtual void Summarize(TreeListCell cell)
		{
			count ++;
		}

        public virtual void Reset()
        {
            count = 0;
        }


	}
}
