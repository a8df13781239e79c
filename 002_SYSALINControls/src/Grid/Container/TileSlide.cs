/*
 * A control that shows one SlideButton per Tile, stacked vertically or in a row, and raises
 * TileButtonClick for a press and release on the same button. Button bounds are assigned on every
 * paint, so hit tests use the last painted layout. pressedButton is shared by the mouse handlers
 * and PaintButtons. IsOpen is true while at least one button exists.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace SYSALIN.Controls.Grid.Container
{
	public class TileSlide : Control
	{
		/// <summary>
		/// Each button is 60 pixels tall or wide, and the layout step between buttons is 75.
		/// </summary>
		const int BUTTON_HEIGHT = 60;
		const int BUTTON_OFFSET = 15;
		bool open;

		public TileSlide()
		{
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
			SetStyle(ControlStyles.Selectable, true);
			SetStyle(ControlStyles.UserPaint, true);
		}
		List<SlideButton> buttons = new List<SlideButton>();

		Orientation orientation = Orientation.Vertical;

		internal Orientation Orientation {
			get { return orientation; }
			set { orientation = value; }
		}

		internal bool IsOpen {
			get { return open; }
			set { open = value; }
		}

		public event EventHandler<TileEventArgs> TileButtonClick;
		protected virtual void OnTileButtonClick(Tile tile)
		{
			if (TileButtonClick != null)
				TileButtonClick(this, new TileEventArgs(tile));
		}

		/// <summary>
		/// The button shows the tile's Icon and IconicText and keeps the tile in Tag for lookup and
		/// clicks. Each call makes a new button, so adding the same tile twice gives two buttons.
		/// </summary>
		public void AddTile(Tile tile) {
			SlideButton b = new SlideButton(tile.Icon, tile.IconicText);
			b.Tag = tile;
			AddButton(b);

			IsOpen = buttons.Count > 0;
		}
		/// <summary>
		/// Removes the first button tagged with this tile; for an unknown tile FindButton returns
		/// null and the list is left unchanged.
		/// </summary>
		public void RemoveTile(Tile tile) {
			SlideButton sb = FindButton(tile);
			RemoveButton(sb);

			IsOpen = buttons.Count > 0;
		}

		SlideButton FindButton(Tile tile) {
			foreach (SlideButton item in buttons)
			{
				if (item.Tag == tile)
					return item;
			}

			return null;
		}

		private void AddButton(SlideButton button)
		{
			if (!buttons.Contains(button))
				buttons.Add(button);
		}

		private void RemoveButton(SlideButton button)
		{
			if (buttons.Contains(button))
				buttons.Remove(button);
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);

			PaintButtons(e.Graphics);
		}

		/// <summary>
		/// Returns the first button, in list order, whose last painted bounds contain the point, or
		/// null.
		/// </summary>
		SlideButton FindButton(Point p)
		{
			foreach (SlideButton btn in buttons)
			{
				if (btn.Bounds.Contains(p))
					return btn;
			}

			return null;
		}

		SlideButton pressedButton;
		/// <summary>
		/// Refresh paints at once so the pressed look shows before the button is released.
		/// </summary>
		protected override void OnMouseDown(MouseEventArgs e)
		{
			base.OnMouseDown(e);

			pressedButton = FindButton(e.Location);

			Refresh();
		}

		/// <summary>
		/// Click fires before MouseUp, so pressedButton is still set here. The tile is reported
		/// only if the release point is inside the button that was pressed.
		/// </summary>
		protected override void OnClick(EventArgs e)
		{
			if (pressedButton != null && pressedButton.Bounds.Contains((e as MouseEventArgs).Location))
			{
				Tile pressedTile = pressedButton.Tag as Tile;
				OnTileButtonClick(pressedTile);
			}

			base.OnClick(e);
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			base.OnMouseUp(e);

			pressedButton = null;
			Refresh();
		}

		protected override void OnResize(EventArgs e)
		{
			base.OnResize(e);

			Invalidate();
		}

		/// <summary>
		/// Vertical: the list is centred by height. For example, Height 300 and 2 buttons give y =
		/// 150 - 75 = 75, so the buttons sit at 75 and 150, and x is Width/2 - 37. Horizontal:
		/// Width 300 and 3 buttons give x = 150 - 112 = 38 by integer division, and y = Height/2 -
		/// 32.
		/// </summary>
		protected virtual void PaintButtons(Graphics g)
		{
			if (orientation == Orientation.Vertical)
			{
				int y = Height / 2 - (75 * buttons.Count) / 2;
				int x = Width / 2 - 37;

				foreach (SlideButton btn in buttons)
				{
					btn.Bounds = new Rectangle() { Width = Width, Y = y, Height = BUTTON_HEIGHT, X = x };
					btn.Pressed = btn == pressedButton;
					btn.Draw(g, this.Font, this.ForeColor);

					y += 75;
				}
			}
			else {

				int x = Width / 2 - (75 * buttons.Count) / 2;
				int y = Height / 2 - 37 + 5;
				foreach (SlideButton btn in buttons)
				{
					btn.Bounds = new Rectangle { Width = BUTTON_HEIGHT, Y = y, Height = Height, X = x };
					btn.Pressed = btn == pressedButton;
					btn.Draw(g, this.Font, this.ForeColor);
					x += 75;
				}

			}
		}
	}
}
