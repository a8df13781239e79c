/*
 * Shared grid types: column width adjust mode, row and header element contracts, selection kind
 * and hit-test element kinds.
 */
using System.ComponentModel;

namespace SYSALIN.Controls.Grid.Data
{
	public enum ColumnAdjustMode
	{
		Absolute = 0,
		Proportional = 1,
	}

	public interface IDataElement
	{
		TreeListRow GetRow();
	}

	public interface IHeaderElement
	{
		/// <summary>
		/// Hidden from the property grid and from designer serialization.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		bool IsHeaderSelected { get; set; }
	}

	public enum SelectionType
	{
		None = 0,
		Row = 1,
		Cell = 2,
	}

	public enum TreeListElementType
	{
		None = 0,
		Row = 1,
		ColumnHeader = 2,
		RowHeader = 3,
		Group = 4,
		GroupHeader = 5,
		HorizontalScrollBar = 6,
		VerticalScrollBar = 7,
		RowColumnHeader = 8,
		RowDetailsExpansionIndicator = 9,
	}
}
