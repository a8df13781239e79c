/*
 * Carries the row being expanded, along with its TreeListView, to expansion handlers; a handler
 * can cancel the expansion or switch the view to a wait cursor.
 */
namespace SYSALIN.Controls.Grid.Events
{
    #region Using Directives

    using System.Windows.Forms;
    using SYSALIN.Controls.Grid.Data;

    #endregion

    public class RowExpandEventArgs : RowCancelEventArgs
    {
        private TreeListView treeListView;

        public TreeListView TreeListView
        {
            get { return treeListView; }
        }

        public void SetWaitCursor()
        {
            TreeListView.Cursor = Cursors.WaitCursor;
        }

        public RowExpandEventArgs(TreeListView treeListView, TreeListRow row) : base(row)
        {
            // Expansion goes ahead unless a handler sets cancel.
            this.cancel = false;
            this.treeListView = treeListView;
            this.row = row;
        }
    }
}
