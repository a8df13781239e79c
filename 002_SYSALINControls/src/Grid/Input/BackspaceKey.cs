using System.Drawing;

namespace SYSALIN.Controls.Grid.Input
{
	/// <summary>
	/// Represents the backspace key.
	/// </summary>
	public class BackspaceKey : Key
	{
		/// <summary>
		/// The parameterless form gives the key a width of 12.
		/// </summary>
		public BackspaceKey() : this(12)
		{
		}

		/// <summary>
		/// Initializes a new instance of the BackspaceKey class.
		/// </summary>
		/// <param name="width">The width of the key.</param>
		public BackspaceKey(int width): this(width, Color.Empty)
		{
		}

		/// <summary>
		/// Initializes a new instance of the BackspaceKey class.
		/// </summary>
		/// <param name="width">The width of the key.</param>
		/// <param name="backColor">The backcolor of the key.</param>
		public BackspaceKey(int width, Color backColor): base("","","{BACKSPACE}", width, 12, backColor)
		{
		}

		/// <summary>
		/// Paints the text of the key.
		/// </summary>
		/// <param name="g">The graphics object used for drawing.</param>
		/// <param name="pressed">True if the key is pressed, false if not.</param>
		/// <param name="foreColorPressed">Forecolor of key as pressed state.</param>
		/// <param name="foreColor">Forecolor of key as none pressed state.</param>
		/// <param name="uppered">The uppered state of the key.</param>
		/// <param name="font">The font used for key text.</param>
		protected override void DrawText(Graphics g, bool pressed, Color foreColorPressed, Color foreColor, UpperState uppered, Font font)
		{
			// An image replaces the label text; the 8-pixel offset centers a 16-pixel image, e.g.
			// top 0 and height 30 give y = 15 - 8 = 7.
			g.DrawImage(Properties.Resources.Backspace_Key, Bounds.Left + Bounds.Width / 2 - 8, Bounds.Top + Bounds.Height / 2 - 8);
		}
	}
}
