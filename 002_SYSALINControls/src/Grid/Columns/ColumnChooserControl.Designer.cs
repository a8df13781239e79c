namespace SYSALIN.Controls.Grid.Columns
{
    partial class ColumnChooserControl
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        private void InitializeComponent()
        {
            SYSALIN.Controls.Grid.Render.XPTreeListRenderer xpTreeListRenderer1 = new SYSALIN.Controls.Grid.Render.XPTreeListRenderer();
            this.treeListColumns = new TreeListView();
            this.colVisible = new SYSALIN.Controls.Grid.Data.TreeListColumn();
            this.colColumn = new SYSALIN.Controls.Grid.Data.TreeListColumn();
            this.SuspendLayout();
            // 
            // treeListColumns
            // 
            this.treeListColumns.AllowDrag = false;
            this.treeListColumns.AllowReorderColumns = true;
            this.treeListColumns.AllowResizeColumns = true;
            this.treeListColumns.AllowResizeRows = false;
            this.treeListColumns.AllowSort = false;
            this.treeListColumns.AlternatingRowColor = System.Drawing.Color.Empty;
            this.treeListColumns.BackColor = System.Drawing.Color.White;
            this.treeListColumns.ColumnAdjustMode = SYSALIN.Controls.Grid.Data.ColumnAdjustMode.Proportional;
            this.treeListColumns.ColumnHeadersHeight = 23;
            this.treeListColumns.Columns.Add(this.colVisible);
            this.treeListColumns.Columns.Add(this.colColumn);
            this.treeListColumns.Dock = System.Windows.Forms.DockStyle.Fill;
            this.treeListColumns.FontColumnHeader = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.treeListColumns.GridLineColorHorizontal = System.Drawing.SystemColors.InactiveBorder;
            this.treeListColumns.GridLineColorVertical = System.Drawing.SystemColors.InactiveBorder;
            this.treeListColumns.GridLines = SYSALIN.Controls.Grid.Render.GridLines.None;
            this.treeListColumns.GroupBoxHeight = 35;
            this.treeListColumns.GroupBoxText = "Drag a column header here to group by that column";
            this.treeListColumns.Location = new System.Drawing.Point(0, 0);
            this.treeListColumns.MultiSelect = true;
            this.treeListColumns.Name = "treeListColumns";
            this.treeListColumns.RangeSelect = false;
            xpTreeListRenderer1.ColorResizeIndicator = System.Drawing.Color.Black;
            this.treeListColumns.Renderer = xpTreeListRenderer1;
            this.treeListColumns.RowHeadersWidth = 22;
            this.treeListColumns.RowHeight = 22;
            this.treeListColumns.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            this.treeListColumns.SelectionForeColor = System.Drawing.Color.White;
            this.treeListColumns.SelectionType = SYSALIN.Controls.Grid.Data.SelectionType.Row;
            this.treeListColumns.ShowColumnHeaders = true;
            this.treeListColumns.ShowGroupBox = false;
            this.treeListColumns.ShowRowHeaders = false;
            this.treeListColumns.Size = new System.Drawing.Size(410, 280);
            this.treeListColumns.SortColumn = null;
            this.treeListColumns.TabIndex = 0;
            this.treeListColumns.Text = "treeListView1";
            this.treeListColumns.TreeColumn = this.colVisible;
            this.treeListColumns.TreeMode = true;
            // 
            // colVisible
            // 
            this.colVisible.AlignCellVertical = System.Drawing.StringAlignment.Center;
            this.colVisible.AlignCellHorizontal = System.Drawing.StringAlignment.Center;
            this.colVisible.AlignHeaderVertical = System.Drawing.StringAlignment.Center;
            this.colVisible.AlignHeaderHorizontal = System.Drawing.StringAlignment.Center;
            this.colVisible.AllowEdit = false;
            this.colVisible.AllowResize = false;
            this.colVisible.ColumnImage = null;
            this.colVisible.ExpansionBounds = new System.Drawing.Rectangle(0, 0, 0, 0);
            this.colVisible.Grouped = false;
            this.colVisible.MinWidth = 25;
            this.colVisible.ShowCellSelection = false;
            this.colVisible.SortDirection = System.Windows.Forms.SortOrder.None;
            this.colVisible.Text = "";
            this.colVisible.Visible = true;
            this.colVisible.Width = 25;
            // 
            // colColumn
            // 
            this.colColumn.AlignCellHorizontal = System.Drawing.StringAlignment.Near;
            this.colColumn.AlignCellVertical = System.Drawing.StringAlignment.Near;
            this.colColumn.AlignHeaderVertical = System.Drawing.StringAlignment.Near;
            this.colColumn.AlignHeaderHorizontal = System.Drawing.StringAlignment.Near;
            this.colColumn.AllowEdit = false;
            this.colColumn.AllowResize = true;
            this.colColumn.ColumnImage = null;
            this.colColumn.ExpansionBounds = new System.Drawing.Rectangle(0, 0, 0, 0);
            this.colColumn.Grouped = false;
            this.colColumn.MinWidth = 0;
            this.colColumn.ShowCellSelection = false;
            this.colColumn.SortDirection = System.Windows.Forms.SortOrder.None;
            this.colColumn.Text = "Column";
            this.colColumn.Visible = true;
            this.colColumn.Width = 383;
            // 
            // ColumnChooserControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.treeListColumns);
            this.Name = "ColumnChooserControl";
            this.Size = new System.Drawing.Size(410, 280);
            this.ResumeLayout(false);
        }

        #endregion

        private TreeListView treeListColumns;
        private SYSALIN.Controls.Grid.Data.TreeListColumn colVisible;
        private SYSALIN.Controls.Grid.Data.TreeListColumn colColumn;
    }
}
