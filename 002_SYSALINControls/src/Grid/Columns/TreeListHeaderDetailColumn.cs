/*
 * Column type for cells that show a header line and a detail line: it stores the colors, pixel
 * offsets and fonts for the two lines and makes every cell it creates a HeaderDetailCell over
 * string data. The properties only store values, with no checks and no redraw.
 */
using SYSALIN.Controls.Grid.Data;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Cells;
using System.Drawing;

namespace SYSALIN.Controls.Grid.Columns
{
	/// <summary>
	/// Represents a column displaying header and detail text
	/// </summary>
	public class TreeListHeaderDetailColumn : TreeListColumn
	{
		Color foreColorHeader = Color.FromArgb(66, 66, 66);
		Color foreColorDetail = Color.Gray;
		Point offSetHeader = new Point(3, 3);
		Point offSetDetail = new Point(4, 3);
		/// <summary>
		/// Both fonts stay null until a caller assigns them.
		/// </summary>
		Font fontHeader;
		Font fontDetail;
		
		public TreeListHeaderDetailColumn()
		{
		}

		public Color ForeColorHeader
		{
			get { return foreColorHeader; }
			set { foreColorHeader = value; }
		}

		public Color ForeColorDetail
		{
			get { return foreColorDetail; }
			set { foreColorDetail = value; }
		}
		
		public Point OffSetHeader
		{
			get { return offSetHeader; }
			set { offSetHeader = value; }
		}

		public Point OffSetDetail
		{
			get { return offSetDetail; }
			set { offSetDetail = value; }
		}

		public Font FontHeader
		{
			get { return fontHeader; }
			set { fontHeader = value; }
		}

		public Font FontDetail
		{
			get { return fontDetail; }
			set { fontDetail = value; }
		}

		public override System.Type DataType
		{
			get
			{
				return typeof(string);
			}
		}

		/// <summary>
		/// Cells in this column are created as HeaderDetailCell, which pairs with the string
		/// DataType.
		/// </summary>
		public override TreeListCell CreateTreeListCell()
		{
			return new HeaderDetailCell();
		}
	}
}
