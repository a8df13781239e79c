/*
 * Sets up design-time support for the grid print document. Once the base designer is initialized,
 * the quick access menu is trimmed.
 */
namespace Draterio.Windows.Forms.v1.ListLib.Design
{
	using System.Windows.Forms;
	using System.Windows.Forms.Design;
	using System.ComponentModel;
	using System.Drawing.Drawing2D;
	using System.Drawing.Design;
	using Draterio.Windows.Forms.v1.Common.Design;
	
	#region LLGridPrintDocumentDesigner
    /// <summary>
    /// Designer for LLGridPrintDocument.
    /// </summary>
    internal class LLGridPrintDocumentDesigner : KBaseComponentDesigner
	{
		#region Base class Property Overrides
		public override void Initialize(IComponent component)
		{
			base.Initialize (component);
			CustomizeQuickAccessMenu();
		}
		#endregion
		
		#region Function
		
		private void CustomizeQuickAccessMenu()
		{
			// Each RemoveAt(1) shifts the later items down one place. The three calls together
			// drop the second, third and fourth items and keep the first.
			MyQAMButton.MyQAMMenu.Items.RemoveAt(1);
			MyQAMButton.MyQAMMenu.Items.RemoveAt(1);
			MyQAMButton.MyQAMMenu.Items.RemoveAt(1);
		}
		#endregion
	}
	#endregion
}
