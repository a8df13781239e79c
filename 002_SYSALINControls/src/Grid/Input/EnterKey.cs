using System.Drawing;

namespace SYSALIN.Controls.Grid.Input
{
	/// <summary>
	/// Represents an enter key.
	/// </summary>
	public class EnterKey : Key
	{
		/// <summary>
		/// Initializes a new instance of the EnterKey class.
		/// </summary>
		public EnterKey() : this(12)
		{
		}
		
		/// <summary>
		/// Initializes a new instance of the EnterKey class.
		/// </summary>
		/// <param name="width">The width of the key.</param>
		public EnterKey(int width): this(width, Color.Empty)
		{
		}

		/// <summary>
		/// Initializes a new instance of the EnterKey class.
		/// </summary>
		/// <param name="width">The width of the key.</param>
		/// <param name="backColor">The backcolor of the key.</param>
		public EnterKey(int width, Color backColor): base("","","{ENTER}", width, 12, backColor)
		{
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
			// An image replaces the label text, so the key's strings are never drawn here; the
			// 8-pixel offset centers a 16-pixel image, e.g. left 4 and width 24 give x = 4 + 12 -
			// 8 = 8.
			g.DrawImage(Properties.Resources.Enter_Key, Bounds.Left + Bounds.Width / 2 - 8, Bounds.Top + Bounds.Height / 2 - 8);
		}
	}
}
