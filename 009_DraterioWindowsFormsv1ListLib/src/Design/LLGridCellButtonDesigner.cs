using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.Common.Design;
using System.ComponentModel;
using System.Windows.Forms.Design;

namespace Draterio.Windows.Forms.v1.ListLib.Design
{
	/// <summary>
	/// Designer for LLGridCellButton
	/// </summary>
	public class LLGridCellButtonDesigner : BaseEditorButtonDesigner
	{
		/// <summary>
		/// Gets the item style XML.
		/// </summary>
		/// <param name="ItemName">Name of the item.</param>
		protected override string GetItemStyleXML(string ItemName)
		{
			// This designer supplies no item style XML, so callers always receive an empty string.
			return string.Empty;
		}
	}
}
