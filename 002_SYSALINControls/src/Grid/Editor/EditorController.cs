using SYSALIN.Controls.Grid.Data;

namespace SYSALIN.Controls.Grid.Editor
{
    /// <summary>
    /// One edit session: the cell being edited, the host panel that holds the editor over the cell,
    /// and the grid. TreeListView.BeginEdit creates it and hands it to the editor's Initialize.
    /// </summary>
    public class EditorController
    {
        private readonly TreeListView treeListView;
        private readonly TreeListCell cell;
        private readonly EditorHost host;

        public EditorController(TreeListView treeListView, TreeListCell cell, EditorHost host)
        {
            this.treeListView = treeListView;
            this.cell = cell;
            this.host = host;
        }

        public TreeListView TreeListView
        {
            get { return treeListView; }
        }

        public TreeListCell Cell
        {
            get { return cell; }
        }

        public EditorHost Host
        {
            get { return host; }
        }
    }
}
