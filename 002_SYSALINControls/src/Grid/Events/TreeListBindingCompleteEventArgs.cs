using System;

namespace SYSALIN.Controls.Grid.Events
{
    /// <summary>
    /// Raised by TreeListView.DataBindingComplete once the rows of a new data source are built.
    /// </summary>
    public class TreeListBindingCompleteEventArgs : EventArgs
    {
    }
}
