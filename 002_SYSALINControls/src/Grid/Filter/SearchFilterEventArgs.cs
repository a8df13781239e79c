using System;

namespace SYSALIN.Controls.Grid.Filter
{
    /// <summary>
    /// Carries the new search state of a FilterTextBox.
    /// </summary>
    public class SearchFilterEventArgs : EventArgs
    {
        private SearchState state;

        public SearchFilterEventArgs(SearchState state)
        {
            this.state = state;
        }

        public SearchState State
        {
            get { return state; }
        }
    }
}
