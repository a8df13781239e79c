using System.Drawing;

namespace SYSALIN.Controls.Grid.Input
{
	/// <summary>
	/// Represents the empty key.
	/// </summary>
	public class EmptyKey : Key
	{
		/// <summary>
		/// Initializes a new instance of the EmptyKey class.
		/// </summary>
		/// <param name="width">The width of the key.</param>
		public EmptyKey(int width): base("","","", width, 1, Color.Empty)
		{
		}

		/// <summary>
		/// This key is empty.
		/// </summary>
		/// <param name="g">The graphics object used for drawing.</param>
		/// <param name="uppered">Not used.</param>
		/// <param name="backColor">Not used.</param>
		/// <param name="backColorPressed">Not used.</param>
		/// <param name="foreColor">Not used.</param>
		/// <param name="foreColorPressed">Not used.</param>
		/// <param name="font">Not used.</param>
		public override void OnPaint(Graphics g, UpperState uppered, Color backColor, Color backColorPressed, Color foreColor, Color foreColorPressed, Font font)
		{
		}
	}
}
