using System.Drawing;

namespace SYSALIN.Controls.Grid.Input
{
	/// <summary>
	/// Represents the shift key.
	/// </summary>
	public class ShiftKey : Key
	{
		/// <summary>
		/// Initializes a new instance of the ShiftKey class.
		/// </summary>
		/// <param name="width">The width of the key.</param>
		public ShiftKey(int width): this(width, Color.Empty)
		{
		}

		/// <summary>
		/// Initializes a new instance of the ShiftKey class.
		/// </summary>
		/// <param name="width">The width of the key.</param>
		/// <param name="backColor">The backcolor of the key.</param>
		public ShiftKey(int width, Color backColor): base("","","", width, 12, backColor)
		{
		}

		/// <summary>
		/// Switches the keyboard to its next upper state.
		/// </summary>
		/// <param name="keyboard">The keyboard.</param>
		public override void OnKeyUp(Keyboard keyboard)
		{
			base.OnKeyUp(keyboard);

			// The upper state advances on key release, after the base handling, so one press moves
			// it exactly one step.
			keyboard.SetNextUpperState();
		}

		/// <summary>
		/// Paints the background.
		/// </summary>
		/// <param name="g">The graphics object used for drawing.</param>
		/// <param name="pressed">True if the key is pressed, false if not.</param>
		/// <param name="backColorPressed">Backcolor of key as pressed state.</param>
		/// <param name="backColor">Backcolor of key as none pressed state.</param>
		/// <param name="uppered">The up state of the key.</param>
		protected override void DrawBackground(Graphics g, bool pressed, Color backColorPressed, Color backColor, UpperState uppered)
		{
			// The permanent upper state is shown by a fixed cornflower blue background in place of
			// the configured back color; the pressed back color is still passed on unchanged.
			Color clr = uppered == UpperState.UpperPermanent? Color.CornflowerBlue: backColor;
			base.DrawBackground (g, pressed, backColorPressed, clr, uppered);
		}

		/// <summary>
		/// Paints the key's text.
		/// </summary>
		/// <param name="g">The graphics object used for drawing.</param>
		/// <param name="pressed">True if the key is pressed, false if not.</param>
		/// <param name="foreColorPressed">Forecolor of key as pressed state.</param>
		/// <param name="foreColor">Forecolor of key as none pressed state.</param>
		/// <param name="uppered">The uppered state of the key.</param>
		/// <param name="font">The font used for key text.</param>
		protected override void DrawText(Graphics g, bool pressed, Color foreColorPressed, Color foreColor, UpperState uppered, Font font)
		{
			Image im = Properties.Resources.Shift_Key1;
			// Only Upper swaps the image; UpperPermanent keeps the first image and is told apart
			// by the background instead.
			if(uppered == UpperState.Upper)
			{
				im = Properties.Resources.Shift_Key2;
			}

			// Subtracting 8 centers an image 16 pixels square, e.g. left 10 and width 40 give x =
			// 10 + 20 - 8 = 22.
			g.DrawImage(im, Bounds.Left + Bounds.Width / 2 - 8, Bounds.Top + Bounds.Height / 2 - 8);
		}

	}
}
