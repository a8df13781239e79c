/*
 * Locks navigation items in the designer: they cannot be moved or resized, draw no drag rectangle,
 * and set drag-over effects to none.
 */
namespace SYSALIN.Controls.NavigationBar.Design {
	using System.Windows.Forms.Design;
	using System.Windows.Forms;

	public class ItemDesigner : ControlDesigner {
		public override SelectionRules SelectionRules {
			get {
				return SelectionRules.None;
			}
		}

		protected override bool EnableDragRect {
			get {
				return false;
			}
		}

		protected override void OnDragOver(DragEventArgs de) {
			de.Effect = DragDropEffects.None;
			base.OnDragOver(de);
		}
	}
}
