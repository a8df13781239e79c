using System;
using System.Drawing;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.ListLib
{
    internal static class EditingPanelPlacement
    {
        /// <summary>
        /// Mono's DataGridView has no editing panel (PositionEditingPanel and EditingPanel throw
        /// NotImplementedException) and hosts the editing control on the grid itself. There this
        /// places the control on the area the panel would take (grid coordinates), centred when it
        /// keeps its own height, and returns true. With a panel it does nothing and returns false.
        /// </summary>
        internal static bool PlaceWithoutPanel(DataGridView grid, Rectangle bounds)
        {
            try
            {
                if (grid.EditingPanel != null)
                    return false;
            }
            catch (NotImplementedException)
            {
            }
            Control control = grid.EditingControl;
            control.Bounds = bounds;
            if (control.Height != bounds.Height)
                control.Bounds = new Rectangle(bounds.X, bounds.Y + (bounds.Height - control.Height) / 2, bounds.Width, control.Height);
            return true;
        }
    }
}
