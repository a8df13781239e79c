using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace SYSALIN.Controls.Grid.Slider
{
	/// <summary>
	/// Handles behaviors of <see cref="RatingControl"/>'s rendering on designtime.
	/// </summary>
	public class RatingControlDesigner : ControlDesigner
	{	
		#region	Properties
		/// <summary>
		/// Disable selections by rectangle for the <see cref="RatingControl"/> on designtime.<br/>
		/// It is because <see cref="RatingControlSelectionRule"/> does not allow to resize the <see cref="RatingControl"/>.
		/// </summary>
		protected override bool EnableDragRect 
        {
            // Drag-selection is off because the control is not resized in the designer.
            get { return false; } // already default, but for clarity restate here.
        }
		#endregion	

		#region	Methods
		/// <summary>
		/// Selection rule that indicates the selection's capabilities.
		/// </summary>
		public override SelectionRules SelectionRules 
        {
            get 
            {
                // Only move and visible are granted, so no resize grips appear.
                return SelectionRules.Moveable | SelectionRules.Visible;
            }
        }		
		#endregion		
	}
}
