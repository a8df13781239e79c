/*
 * A double-buffered flow layout panel whose automatic arrangement can be paused through
 * SuspendAutoArrange.
 */
using System.Windows.Forms;

namespace SYSALIN.Controls.Grid.Container
{
	public class TileFlowLayoutPanel : FlowLayoutPanel
	{
		bool suspendAutoArrange;

		public TileFlowLayoutPanel() : base() {
			DoubleBuffered = true;
		}

		public bool SuspendAutoArrange {
			get { return suspendAutoArrange; }
			set { suspendAutoArrange = value; }
		}

		/// <summary>
		/// While suspended, layout events are dropped, so child tiles keep their current positions.
		/// </summary>
		protected override void OnLayout(LayoutEventArgs levent)
		{
			if (!SuspendAutoArrange)
				base.OnLayout(levent);
		}
	}
}
