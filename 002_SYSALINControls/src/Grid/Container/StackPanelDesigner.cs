/*
 * Design-time support for StackPanel. When a mouse drag begins in the designer over one of the
 * panel's scroll hit areas, the panel scrolls by half its width or height. The normal drag
 * handling runs afterwards.
 */
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using SYSALIN.Controls.Grid.ScrollBar;

namespace SYSALIN.Controls.Grid.Container
{
	public class StackPanelDesigner : ParentControlDesigner
	{
		private StackPanel Panel
		{
			get			
			{
				return this.Control as StackPanel;
			}
		}

		public override void Initialize(System.ComponentModel.IComponent component)
		{
			base.Initialize(component);
		}

		protected override void OnMouseDragBegin(int x, int y)
		{
			ISelectionService selService = this.GetService(typeof(ISelectionService)) as ISelectionService;
			IComponentChangeService changeService = (IComponentChangeService)this.GetService(typeof(IComponentChangeService));

			// Cursor.Position is in screen coordinates; converting it to the panel's client space
			// matches the hit tests below.
			Point point = Panel.PointToClient(Cursor.Position);
			HScrollBarEx hScrollbar = Panel.GetHScrollBar();
			VScrollBarEx vScrollbar = Panel.GetVScrollBar();

			// Only the scroll bar that matches the panel's orientation is checked, and only while
			// it is visible.
			if(Panel.ControlOrientation == Orientation.Horizontal && hScrollbar.Visible)
			{
				if(Panel.IsScrollLeftHit(point))
					MoveHScrollBar(hScrollbar, -Panel.Width/2);
				else if(Panel.IsScrollRightHit(point))
					MoveHScrollBar(hScrollbar, Panel.Width/2);
			}
			else if(Panel.ControlOrientation == Orientation.Vertical && vScrollbar.Visible)
			{
				if(Panel.IsScrollUpHit(point))
					MoveVScrollBar(vScrollbar, -Panel.Height/2);
				else if(Panel.IsScrollDownHit(point))
					MoveVScrollBar(vScrollbar, Panel.Height/2);
			}
			// The base drag handling still runs after any scrolling.
			base.OnMouseDragBegin(x, y);
		}

		private void MoveHScrollBar(HScrollBarEx scrollBar, int value)
		{
			// Clamps to the bar's range: value 90 plus a step of 150 with Maximum 200 gives 200,
			// not 240.
			int posValue = scrollBar.Value + value;
			if(posValue > scrollBar.Maximum)
				posValue = scrollBar.Maximum;
			else if(posValue < scrollBar.Minimum)
				posValue = scrollBar.Minimum;
			scrollBar.Value = posValue;
		}

		private void MoveVScrollBar(VScrollBarEx scrollBar, int value)
		{
			// Same clamping as the horizontal case, applied to the vertical bar.
			int posValue = scrollBar.Value + value;
			if(posValue > scrollBar.Maximum)
				posValue = scrollBar.Maximum;
			else if(posValue < scrollBar.Minimum)
				posValue = scrollBar.Minimum;
			scrollBar.Value = posValue;
		}
	}
}
