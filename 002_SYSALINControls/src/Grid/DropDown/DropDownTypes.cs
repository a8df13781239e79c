/*
 * Dropdown mouse selection trigger and the host and list contract between them.
 */
namespace SYSALIN.Controls.Grid.DropDown
{
	public enum EnMouseSelectionType
	{
		None = 0,
		Click = 1,
		DoubleClick = 2,
	}

	public interface IDropDownHost
	{
		void DoSelection(DropDownSelection selection);
		void HideDropDown();
	}

	public interface IDropDownList
	{
		void SetHost(IDropDownHost host);
	}
}
