using System.Drawing;

namespace SYSALIN.Controls.Grid.Input
{
	/// <summary>
	/// Represents the space key.
	/// </summary>
	public class SpaceKey : Key
	{
		/// <summary>
		/// Initializes a new instance of the SpaceKey class.
		/// </summary>
		/// <param name="width">The width of the key.</param>
		public SpaceKey(int width): base("",""," ", width, 12, Color.Empty)
		{
		}
	}
}
