using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Design;
using SYSALIN.Controls.Grid.Data;
using System.Drawing;

namespace SYSALIN.Controls.Grid.Filter
{
    [ToolboxBitmap(typeof(GlobalTextFilterControl), "SYSALIN.Controls.Grid.Filter.GlobalTextFilterControl.ico")]
    [ToolboxItem(true)]
    public class GlobalTextFilterControl : BorderControlBase
    {
        private TreeListView treeList;

        private System.ComponentModel.IContainer components = null;
        private FilterTextBox filterTextBox;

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(GlobalTextFilterControl));
            this.filterTextBox = new SYSALIN.Controls.Grid.Filter.FilterTextBox();
            this.SuspendLayout();
            // 
            // filterTextBox
            // 
            this.filterTextBox.ApplyOnTextChange = true;
            this.filterTextBox.BackColor = System.Drawing.Color.White;
            this.filterTextBox.BorderColor = System.Drawing.Color.FromArgb(((int)(((byte)(165)))), ((int)(((byte)(172)))), ((int)(((byte)(181)))));
            this.filterTextBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.filterTextBox.EmptyText = "";
            this.filterTextBox.EmptyTextForeColor = System.Drawing.Color.Gray;
            this.filterTextBox.ImageSearch = ((System.Drawing.Image)(resources.GetObject("filterTextBox.ImageSearch")));
            this.filterTextBox.ImageSearching = ((System.Drawing.Image)(resources.GetObject("filterTextBox.ImageSearching")));
            this.filterTextBox.Location = new System.Drawing.Point(10, 10);
            this.filterTextBox.Name = "filterTextBox";
            this.filterTextBox.OffsetIcon = new System.Drawing.Point(1, 1);
            this.filterTextBox.OffsetText = new System.Drawing.Point(3, 4);
            this.filterTextBox.Size = new System.Drawing.Size(347, 21);
            this.filterTextBox.State = SYSALIN.Controls.Grid.Filter.SearchState.Search;
            this.filterTextBox.TabIndex = 0;
            this.filterTextBox.SearchStateChanged += new EventHandler<SearchFilterEventArgs>(filterTextBox_SearchStateChanged);
            this.filterTextBox.SearchGotFocus += new EventHandler(filterTextBox_SearchGotFocus);
            this.filterTextBox.SearchLostFocus += new EventHandler(filterTextBox_SearchLostFocus);

            // 
            // GlobalTextFilterControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.filterTextBox);
            this.DoubleBuffered = true;
            this.Name = "GlobalTextFilterControl";
            this.Padding = new System.Windows.Forms.Padding(10);
            this.Size = new System.Drawing.Size(367, 39);
            this.ResumeLayout(false);

        }

        #endregion

        private Color focusBackColor = Color.FromArgb(245, 190, 90);
        private Color backColorOld = SystemColors.Control;


        public GlobalTextFilterControl()
        {
            InitializeComponent();
        }

        public Color FocusBackColor
        {
            get
            {
                return focusBackColor;
            }
            set
            {

                if (focusBackColor != value)
                {
                    focusBackColor = value;
                }
            }
        }

        public TreeListView TreeList
        {
            get
            {
                return treeList;
            }
            set
            {
                treeList = value;
            }
        }

        public FilterTextBox GetTextBox()
        {
            return filterTextBox;
        }

        protected override void OnPaint(PaintEventArgs pe)
        {
            base.OnPaint(pe);
        }

        void filterTextBox_SearchGotFocus(object sender, EventArgs e)
        {

            if (filterTextBox.State == SearchState.Search)
            {
                backColorOld = this.BackColor;
            }
            this.BackColor = FocusBackColor;
        }

        void filterTextBox_SearchLostFocus(object sender, EventArgs e)
        {
            if (filterTextBox.State == SearchState.Search)
            {

                this.BackColor = backColorOld;
            }
        }


        void filterTextBox_SearchStateChanged(object sender, SearchFilterEventArgs e)
        {
            if (treeList == null)
            {
                throw new ArgumentException("Property TreeList not assigned");
            }

            if (e.State == SearchState.Search)
            {
                this.BackColor = backColorOld;
                filterTextBox.ResetText();
                treeList.GlobalFilter.Value = filterTextBox.Text.Trim();
                treeList.GlobalFilter.IsApplied = false;
                treeList.ResetFilters(treeList.Rows);
                treeList.ApplyColumnFilters(treeList.Rows);
            }
            else
            {
                this.BackColor = FocusBackColor;
                treeList.GlobalFilter.Value = filterTextBox.Text.Trim();
                treeList.GlobalFilter.IsApplied = true;
                treeList.ApplyGlobalFilter();
                treeList.ApplyColumnFilters(treeList.Rows);
            }
            treeList.Invalidate();
        }


    }
}
