/*
 * Writes the visible rows of a TreeListView to an .xls workbook built with NPOI's HSSF classes,
 * then optionally opens the file. ExportFile runs the steps in order: column widths, an optional
 * header in row 0, then a recursive walk that writes one sheet row per visible tree row. During
 * the walk it records the sheet-row range covered by each expanded row's children. Those ranges
 * become outline groups once all rows exist, and then the workbook is written to disk and the
 * field is cleared. The workbook field holds a value only for the length of one ExportFile call.
 */
namespace SYSALIN.Controls.Grid.Export
{
    using NPOI.HSSF.UserModel;
    using SYSALIN.Controls.Grid.Data;

    using System.Drawing;
    using System.IO;
    using System.Diagnostics;
    using System.Collections.Generic;

    public class XLExport
    {
        private bool showColumnHeaders = true;
        private bool openAfterExport = true;
        private bool createGroups = true;       
        private HSSFWorkbook currentWorkBook;
       
        public void ExportFile(TreeListView tree, string filePath, string sheetName)
        {
            currentWorkBook = new HSSFWorkbook();
            HSSFSheet sheet = (HSSFSheet)currentWorkBook.CreateSheet(sheetName);
            SetColumnWidths(tree.Columns.SortedColumns, sheet);
            if(this.ShowColumnHeaders)
            {
                ColumnsToExcel(tree.Columns.SortedColumns, sheet);
            }
            // indexRow here is the sheet-row offset for data, which is 1 when row 0 holds headers.
            // counter starts at -1 because TreeToExcel increments it before writing, so the first
            // data row gets index 0.
            int indexRow = this.ShowColumnHeaders ? 1 : 0;
            List<Point> groupRows = new List<Point>();
            int counter = -1;
            TreeToExcel(tree, tree.Rows, sheet, ref counter, indexRow, groupRows);
            // Grouping happens after all rows are written.
            GroupRows(sheet, groupRows);
            WriteToFile(filePath);  
            this.currentWorkBook = null;
        }

        private void GroupRows(HSSFSheet sheet, List<Point> groupRows)
        {
            if(CreateGroups)
            {
                foreach (Point nest in groupRows)
                {
                    sheet.GroupRow(nest.X, nest.Y);
                }
            }
        }

        private void SetColumnWidths(TreeListColumn[] columns, HSSFSheet sheet)
        {
            foreach (TreeListColumn column in columns)
            {
                // Columns are placed by VisibleIndex, not by their position in SortedColumns. A
                // column 100 pixels wide gets width 3400 in NPOI's units of 1/256 of a character.
                sheet.SetColumnWidth(column.VisibleIndex, column.Width * 34);
            }
        }

        private void ColumnsToExcel(TreeListColumn[] columns, HSSFSheet sheet)
        {
            var row = sheet.CreateRow(0);
            foreach (TreeListColumn column in columns)
            {
                var cell = row.CreateCell(column.VisibleIndex);
                cell.SetCellValue(column.Text);
            }
        }

        private void WriteToFile(string filePath)
        {
            // FileMode.Create replaces any existing file at the path.
            using (var fs = new FileStream(filePath, FileMode.Create))
            {
                this.currentWorkBook.Write(fs);
            }

            if (this.OpenAfterExport)
            {
                Process.Start(filePath);
            }
        }

        /// <summary>
        /// indexRow is passed by ref so the numbering continues across recursion levels, while
        /// offSetRow stays fixed. Example with headers (offSetRow 1): a visible, expanded root A
        /// with two visible children gets indexRow 0 and sheet row 1. Its children get indexRow 1
        /// and 2, which are sheet rows 2 and 3, and the recorded group is (0+1+1, 0+2+1) = (2, 3).
        /// Hidden rows are skipped together with their children.
        /// </summary>
        private void TreeToExcel(TreeListView tree, TreeListRowCollection rows, HSSFSheet sheet, ref int indexRow, int offSetRow, List<Point> groupsRows)
        {
            foreach (TreeListRow row in rows)
            {
                if (row.Visible)
                {
                    indexRow++;
                    AddCellsForRow(tree, sheet, indexRow, offSetRow, row);                  
                    if (row.IsExpanded && row.HasChildren)
                    {
                        if (this.CreateGroups)
                        {
                            int chilCount = 0;
                            this.GetVisibleChildrenCount(row.Children, ref chilCount);
                            groupsRows.Add(new Point(indexRow + offSetRow + 1, indexRow + chilCount + offSetRow));                            
                        }
                        TreeToExcel(tree, row.Children, sheet, ref indexRow, offSetRow, groupsRows);
                    }
                }
            }
        }

        /// <summary>
        /// Every value is written as a string through ToString, so numbers and dates end up as text
        /// cells. A null value becomes empty text.
        /// </summary>
        private static void AddCellsForRow(TreeListView tree, HSSFSheet sheet, int indexRow, int offSetRow, TreeListRow row)
        {
            var currRow = sheet.CreateRow(indexRow + offSetRow);
            foreach (TreeListColumn column in tree.Columns.SortedColumns)
            {
                var cell = currRow.CreateCell(column.VisibleIndex);
                object value = row.GetCell(column).Value;
                string cellValue = value == null ? "" : value.ToString();
                cell.SetCellValue(cellValue);
            }
        }

        /// <summary>
        /// Counts the visible rows at every expanded depth below the collection. The caller uses
        /// this count as the last row of the group range.
        /// </summary>
        private void GetVisibleChildrenCount(TreeListRowCollection treeListRowCollection, ref int childCount)
        {            
            foreach (TreeListRow row in treeListRowCollection)
            {
                if(row.Visible)
                {
                    childCount++;
                }
                if (row.IsExpanded && row.HasChildren)
                {
                    GetVisibleChildrenCount(row.Children, ref childCount);
                }
            }           
        }   

        public bool ShowColumnHeaders
        {
            get { return showColumnHeaders; }
            set { showColumnHeaders = value; }
        }
        public bool OpenAfterExport
        {
            get { return openAfterExport; }
            set { openAfterExport = value; }
        }
        public bool CreateGroups
        {
            get { return this.createGroups; }
            set { this.createGroups = value; }
        }
    }
}
