/*
 * Records where one cell button lies and what state it is in: its whole area, its up and down
 * parts, and a control state for each part.
 */
namespace Draterio.Windows.Forms.v1.ListLib
{
	using System.Drawing;
	using Draterio.Windows.Forms.v1.Common;
	/// <summary>
	/// Cell button state of ListView.
	/// </summary>
	internal class LLRichDataGridViewCellButtonState
	{
		public LLRichDataGridViewCellButton Button;
		public Rectangle TotalRectangle = Rectangle.Empty; 
		public Rectangle UpRectangle = Rectangle.Empty; 
		public Rectangle DownRectangle = Rectangle.Empty;  
		public ControlStates UpControlState;
		public ControlStates DownControlState;
	}
}
