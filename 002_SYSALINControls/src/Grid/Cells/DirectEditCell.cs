using System.Windows.Forms;
using SYSALIN.Controls.Grid.Data;

namespace SYSALIN.Controls.Grid.Cells
{
    /// <summary>
    /// A cell that opens its editor on the first click, without F2 or a second click.
    /// </summary>
    public class DirectEditCell : TreeListCell
    {
        public override void OnMouseDown(MouseEventArgs e)
        {
            if (TreeListView != null && TreeListView.ActiveElement == this)
                TreeListView.BeginEdit(false);
        }
    }
}
