/*
 * A navigation panel that shows its child items as fixed 64-pixel rows and hands all drawing to a
 * renderer. A scroll offset picks the first visible item, and 16-pixel up and down buttons appear
 * at the right edge when items are hidden above or below. Mouse moves set hover flags on the item
 * under the pointer; a press on a hovered item marks it pressed and raises ItemClicked, and
 * release or leaving clears the pressed state. Scroll button bounds are recomputed on each paint
 * and read by the next mouse event.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using SYSALIN.Controls.NavigationBar.Design;
using SYSALIN.Controls.NavigationBar.Events;
// This is a lightweight control, so inherit from System.Windows.Forms.Control.
namespace SYSALIN.Controls.NavigationBar {
	// The designer attribute applies a custom designer for this control.
	[Designer(typeof(ItemPanelDesigner))]
	// The toolbox bitmap displays the specified bitmap when the control is dragged onto a form in design mode.
	[ToolboxBitmap(typeof(ItemPanel), "SYSALIN.Controls.NavigationBar.ItemPanel.bmp")]
	public class ItemPanel : Control {

		#region Constants

		/// <summary>
		/// Row i is drawn at y = (i - scrollOffset) * 64.
		/// </summary>
		private const int ITEM_HEIGHT_LARGE = 64;

		#endregion Constants

		#region Fields

		private ItemPanelRenderer renderer;
		private float gradientAngle;
		private Color colGradFrom;
		private Color colGradTo;
		private int scrollOffset;
		private bool mousePressed;
		private bool fullSelect;
		private Rectangle boundsScrollUp = Rectangle.Empty;
		private Rectangle boundsScrollDown = Rectangle.Empty;

		/// <summary>
		/// Shifts both scroll buttons inward from the right edge by X and from the top or bottom
		/// edge by Y.
		/// </summary>
		private Point offSetScrollButtons = new Point(0, 0);

		#endregion Fields

		#region Constructors

		public ItemPanel() {
			gradientAngle = 90f;
			// initialize default colors
			GradientColorFrom = Color.AliceBlue;
			GradientColorTo = Color.White;
			// OnPaintBackground is empty, so the renderer's background paint in OnPaint is the
			// only background drawn.
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			SetStyle(ControlStyles.OptimizedDoubleBuffer, true);

			renderer = new ItemPanelRenderer( this );
		}

		#endregion Constructors

		#region Events
		public event EventHandler<ItemEventArgs> ItemClicked;

		/// <summary>
		/// Event args are built only when a handler is attached.
		/// </summary>
		protected virtual void OnItemClicked(Item item) {
			if (ItemClicked != null) {
				ItemEventArgs args = new ItemEventArgs( item );
				ItemClicked(this, args); 
			}
		}

		#endregion Events
		#region Methods
		/// <summary>
		/// Items are stored as child controls, so Controls order is display order; Refresh repaints
		/// immediately.
		/// </summary>
		public void AddItem(Item item) {
			Controls.Add(item);
			Refresh();
		}

		public void RemoveItem(Item item) {
			Controls.Remove(item);
			Refresh();
		}

		public void RemoveItemAt(Int32 index) {
			if (index < 0 || index >= Controls.Count) {
				return;
			}
			Controls.RemoveAt(index);
			Refresh();
		}

		/// <summary>
		/// Returns null for an out-of-range index or for a child that is not an Item.
		/// </summary>
		public Item GetItemAt(Int32 index) {
			if (index < 0 || index >= Controls.Count) return null;
			return Controls[index] as Item;
		}


		#endregion Methods

		#region Properties

		public Point OffSetScrollButtons {
			get { return offSetScrollButtons; }
			set {
				offSetScrollButtons = value;
				Invalidate();
			}
		}

		/// <summary>
		/// Diese Eigenschaft gibt die Hintergrunfarbe von ItemPanel zurück oder legt diese fest.
		/// </summary>
		public Color GradientColorFrom {
			get { return colGradFrom; }
			set {
				colGradFrom = value;
				Invalidate();
			}
		}

		/// <summary>
		/// Diese Eigenschaft gibt die Hintergrunfarbe von ItemPanel zurück oder legt diese fest.
		/// </summary>
		public Color GradientColorTo {
			get { return colGradTo; }
			set {
				colGradTo = value;
				Invalidate();
			}
		}

		/// <summary>
		/// Diese Eigenschaft gibt die Rotation des Farbverlaufs von ItemPanel zurück oder legt diese Rotation fest.
		/// </summary>
		public float GradientAngle {
			get { return gradientAngle; }
			set {
				gradientAngle = value;
				Invalidate();
			}
		}

		/// <summary>
		/// Diese Eigenschaft gibt an, ob der gesammte Bereich des Items als selektiert angesehen wird.
		/// </summary>
		public bool FullSelect {
			get { return fullSelect; }
			set {
				fullSelect = value;
				Invalidate();
			}
		}

		/// <summary>
		/// Diese Eigenschaft gibt den <see cref="ItemPanelRenderer"/> zurück oder legt diesen fest, 
		/// welcher alle paint des ItemPanel vornimmt.
		/// </summary>
		public ItemPanelRenderer Renderer {
			get { return renderer; }
			set {
				renderer = value;
				Invalidate();
			}
		}

		#endregion Properties

		#region Overrided methods
		/// <summary>
		/// Scroll bounds come from the last paint; scrolling up stops at offset 0, and the down
		/// button exists only while CalculateBounds found items extending past the bottom.
		/// </summary>
		protected override void OnMouseDown(MouseEventArgs e) {
			base.OnMouseDown(e);
			mousePressed = true;
			if (boundsScrollUp.Contains(e.Location)) {
				if (scrollOffset > 0) {
					scrollOffset--;
					Refresh();
				}
			} else if (boundsScrollDown.Contains(e.Location)) {
				scrollOffset++;
				Refresh();
			}
			// A click needs the hover flags set by the last mouse move, so a press that did not
			// follow a hover over the item's image or text raises nothing.
			ResetItemPressed();
			Item item = GetItemAtYCoord(e.Y);
			if (item != null) {
				if (item.HoverImage || item.HoverText) {
					item.MousePressed = true;
					Refresh();
					OnItemClicked(item);
				} 
			}
		}

		private void ResetItemPressed() {
			foreach (Item item in Controls) {
				item.MousePressed = false;
			}
		}

		private void ResetItemsHover() {
			foreach (Item item in Controls) {
				item.HoverText = false;
				item.HoverImage = false;
			}
		}

		protected override void OnMouseUp(MouseEventArgs e) {
			base.OnMouseUp(e);
			mousePressed = false;
			ResetItemPressed();
		}

		protected override ControlCollection CreateControlsInstance() {
			return new ItemControlCollection(this);
		}

		/// <summary>
		/// Without FullSelect, image and text hover separately by their own bounds; with it the
		/// whole row hovers except over a scroll button. The panel refreshes on every move.
		/// </summary>
		protected override void OnMouseMove(MouseEventArgs e) {
			base.OnMouseMove(e);
			ResetItemsHover();
			Item item = GetItemAtYCoord(e.Y);
			if (item != null) {
				if (!FullSelect) {
					item.HoverImage = item.ImageBounds.Contains(e.Location);
					item.HoverText = item.TextBounds.Contains(e.Location);
				} else {
					Boolean buttonFlag = boundsScrollDown.Contains(e.Location) || boundsScrollUp.Contains(e.Location);
					item.HoverImage = !buttonFlag;
					item.HoverText = !buttonFlag;
				}
			}
			Refresh();
		}

		/// <summary>
		/// Integer division by the row height plus the scroll offset: y = 130 with offset 2 gives
		/// 130 / 64 = 2, so item 4.
		/// </summary>
		public Item GetItemAtYCoord(Int32 y) {
			int index = y / ITEM_HEIGHT_LARGE;
			return GetItemAt(index + scrollOffset);
		}

		/// <summary>
		/// Left empty; the renderer draws the background in OnPaint.
		/// </summary>
		protected override void OnPaintBackground(PaintEventArgs pevent) {
		}

		protected override void OnResize(EventArgs eventargs) {
			base.OnResize(eventargs);

			// Invalidating makes the next paint recompute the scroll buttons for the new size.
			Invalidate();
		}

		protected override void OnPaint(PaintEventArgs e) {
			base.OnPaint(e);		

			// Bounds are computed before the buttons are painted and before the next mouse event
			// reads them.
			CalculateBounds();
			renderer.PaintBackground(e.Graphics, ClientRectangle);
			PaintItems(e);
			PaintScrollButtons(e);
		}


		private void PaintScrollButtons(PaintEventArgs e) {
			renderer.PaintScollButtons(e.Graphics, boundsScrollUp, boundsScrollDown);
		}

		private void PaintItems(PaintEventArgs e) {

			// Items above the offset are skipped; with offset 1, item 3 is drawn in a full-width
			// row at y = 128.
			for (int i = scrollOffset; i < Controls.Count; i++) {
				int y = (i - scrollOffset) * ITEM_HEIGHT_LARGE;
				renderer.PaintItem(e.Graphics, new Rectangle(0, y, Width, ITEM_HEIGHT_LARGE),
					Controls[i] as Item);
			}
		}

		protected override void OnMouseLeave(EventArgs e) {
			base.OnMouseLeave(e);
			ResetItemsHover();
			ResetItemPressed();
		}

		/// <summary>
		/// The up button shows whenever the offset is above 0; the down button shows when the
		/// remaining rows overflow, e.g. 5 items, offset 1 and height 200 give 4 * 64 = 256 &gt;
		/// 200.
		/// </summary>
		private void CalculateBounds() {
			boundsScrollDown = Rectangle.Empty;
			boundsScrollUp = Rectangle.Empty;
			if (scrollOffset > 0) { // scroll up
				boundsScrollUp = new Rectangle(Width - 16 - offSetScrollButtons.X, offSetScrollButtons.Y, 16, 16);
			}
			int minHeight = (Controls.Count - scrollOffset) * ITEM_HEIGHT_LARGE;
			if (minHeight > Height) { // scroll down
				boundsScrollDown = new Rectangle(Width - 16 - offSetScrollButtons.X, Height - 16 - offSetScrollButtons.Y, 16, 16);
			}

		}

		#endregion Overrided methods
	}
}
