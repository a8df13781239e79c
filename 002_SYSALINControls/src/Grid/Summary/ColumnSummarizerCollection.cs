using System.Collections.Generic;
using SYSALIN.Controls.Grid.Data;
using SYSALIN.Controls.Grid.Columns;

namespace SYSALIN.Controls.Grid.Summary
{
    /// <summary>
    /// Class represents collection of calculations for every grid column
    /// </summary>
    public class ColumnSummarizerCollection
    {
        /// <summary>
        /// Each column maps to its own list, so one column can hold several summarizers, which run
        /// in the order they were added.
        /// </summary>
        private Dictionary<TreeListColumn, List<SummarizerBase>> summarizers = new Dictionary<TreeListColumn, List<SummarizerBase>>();

        #region properties

        public Dictionary<TreeListColumn, List<SummarizerBase>> Summarizers
        {
            get { return this.summarizers; }
            set { this.summarizers = value; }
        }

        #endregion

        #region Methods
        /// <summary>
        /// Add summarizer for the column
        /// </summary>
        /// <param name="column"> The column, for which the calculation should be performed</param>
        /// <param name="summarizer">Summarizer, which calculates the column results, can be list of summarizers for the column</param>
        public void AddSummarizer(TreeListColumn column, SummarizerBase summarizer)
        {
            // A list is stored only for a column not yet registered; after that the stored list is
            // fetched, so repeated calls append to the same list.
            List<SummarizerBase> lst = new List<SummarizerBase>();
            if (!this.summarizers.ContainsKey(column))
            {
                this.summarizers.Add(column, lst);
            }
            lst = this.summarizers[column];
            lst.Add(summarizer);
        }

        public List<SummarizerBase> GetSummarizers (TreeListColumn column)
        {
            if (this.summarizers.ContainsKey(column))
            {
                return this.summarizers[column];
            }
            else
            {
                // An unknown column gets a fresh list that is not stored, so adding to it
                // registers nothing.
                return new List<SummarizerBase>();

            }
        }

        /// <summary>
        /// Calculates the aggregations, which could incremented by cell or all values needed
        /// </summary>
        /// <param name="column">The column for which the current value is calculated/incremented</param>
        /// <param name="cell">The cell object of the corresponding row</param>
        public void Summarize(TreeListColumn column, TreeListCell cell)
        {
            // The column must already have been registered through AddSummarizer, otherwise the
            // dictionary indexer throws KeyNotFoundException.
            foreach(SummarizerBase summarizer in this.summarizers[column])
            {
                summarizer.Summarize(cell);
            }

        }

        /// <summary>
        /// Calculates results summary for the columns from incremented/fetched values
        /// </summary>
        public void Calculate()
        {
            // Every summarizer of every column is calculated in one pass; there is no per-column
            // variant.
            foreach (List<SummarizerBase> lst in this.summarizers.Values)
            {
                foreach (SummarizerBase summarizer in lst)
                {
                    summarizer.Calculate();
                }
            }
        }

        public void Reset()
        {
            // Resets all columns at once, so partial results of one column cannot be kept while
            // another is reset.
            foreach (List<SummarizerBase> lst in this.summarizers.Values)
            {
                foreach (SummarizerBase summarizer in lst)
                {
                    summarizer.Reset();
                }
            }
        }

        #endregion


    }

}
