/*
 * A column-filter popup holding a caption label and a FilterTextBox on the bordered base.
 * Initialize binds it to a tree list and a column and loads that column's current filter text.
 * When the text box reports a state change, the control either stores the text as the column
 * filter or clears it, calls HideColumnFilter and re-runs filtering over the tree list's rows.
 * Initialize must run before any state change, because ApplyFilter uses the bound column and tree
 * list.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Data;
using System.Drawing;

namespace SYSALIN.Controls.Grid.Filter
{
  [ToolboxItem(false)]
  public class TextFilterControl : BorderControlBase, IFilterControl
  {
    //-----------------------------------------------
    private IContainer components;
    //-----------------------------------------------
    private Label lblFilterText;
    private FilterTextBox filterTextBox;
    //-----------------------------------------------
    TreeListColumn column;
    TreeListView treeList;

    //-----------------------------------------------
    protected override void Dispose(bool disposing)
    {
      if (disposing && components != null)
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    #region Component Designer generated code

    /// <summary> 
    /// Required method for Designer support - do not modify 
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
      this.lblFilterText = new System.Windows.Forms.Label();
      this.filterTextBox = new SYSALIN.Controls.Grid.Filter.FilterTextBox();
      this.SuspendLayout();
      // 
      // lblFilterText
      // 
      this.lblFilterText.AutoSize = true;
      this.lblFilterText.Location = new System.Drawing.Point(13, 9);
      this.lblFilterText.Name = "lblFilterText";
      this.lblFilterText.Size = new System.Drawing.Size(149, 13);
      this.lblFilterText.TabIndex = 0;
      this.lblFilterText.Text = "Filter-condition for this column:";
      // 
      // filterTextBox
      // 
      this.filterTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                  | System.Windows.Forms.AnchorStyles.Left)
                  | System.Windows.Forms.AnchorStyles.Right)));
      this.filterTextBox.ApplyOnTextChange = false;
      this.filterTextBox.BackColor = System.Drawing.Color.White;
      this.filterTextBox.BorderColor = System.Drawing.Color.FromArgb(((int)(((byte)(165)))), ((int)(((byte)(172)))), ((int)(((byte)(181)))));
      this.filterTextBox.Location = new System.Drawing.Point(16, 25);
      this.filterTextBox.Name = "filterTextBox";
      this.filterTextBox.Size = new System.Drawing.Size(253, 20);
      this.filterTextBox.State = SYSALIN.Controls.Grid.Filter.SearchState.Search;
      this.filterTextBox.TabIndex = 4;
      this.filterTextBox.SearchStateChanged += new EventHandler<SearchFilterEventArgs>(filterTextBox_SearchStateChanged);
      // 
      // TextFilterControl
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.BackColor = System.Drawing.Color.WhiteSmoke;
      this.Controls.Add(this.filterTextBox);
      this.Controls.Add(this.lblFilterText);
      this.Name = "TextFilterControl";
      this.Size = new System.Drawing.Size(283, 66);
      this.ResumeLayout(false);
      this.PerformLayout();

    }

    #endregion

    //-----------------------------------------------
    public TextFilterControl()
    {
      InitializeComponent();
    }
    //-----------------------------------------------
    public virtual void Initialize(TreeListView treeList, TreeListColumn column)
    {
      this.treeList = treeList;
      this.column = column;

      // A null filter value becomes an empty string, which starts the box in Search state; a
      // stored value of 5 shows "5" in Searching state.
      string text = column.Filter.Value == null ? "" : column.Filter.Value.ToString();

      filterTextBox.Text = text;
      filterTextBox.SetStateInternal(string.IsNullOrEmpty(text) ? SearchState.Search : SearchState.Searching);
    }
    //-----------------------------------------------
    public string Caption
    {
      get
      {
        return lblFilterText.Text;
      }
      set
      {
        lblFilterText.Text = value;
      }
    }
    //-----------------------------------------------
    public FilterTextBox GetFilterTextBox()
    {
      return filterTextBox;
    }

    //-----------------------------------------------
    protected virtual void ApplyFilter(bool applied)
    {
      // Searching stores the box text as the filter value, and any other state sets IsApplied to
      // false and the value to null.
      column.Filter.IsApplied = applied;
      if (applied)
        column.Filter.Value = filterTextBox.Text;
      else
        column.Filter.Value = null;
      treeList.HideColumnFilter();
      // now clear all filters and apply them
      treeList.ResetFilters(treeList.Rows);

      // Filters are reset on the rows before they are reapplied, so a cleared or changed column
      // filter no longer hides rows it hid before. The global filter runs first, then the column
      // filters, and Invalidate repaints the result.
      treeList.ApplyGlobalFilter();
      treeList.ApplyColumnFilters(treeList.Rows);
      treeList.Invalidate();
    }
    //---------------------------------------------------
    private void filterTextBox_SearchStateChanged(object sender, SearchFilterEventArgs e)
    {
      // Only the Searching state applies the filter; every other state removes it.
      ApplyFilter(e.State == SearchState.Searching);
    }
    //-----------------------------------------------
    protected override void OnLoad(EventArgs e)
    {
      // Focus goes to the inner text box when the popup loads, so the user can type the filter
      // straight away.
      filterTextBox.GetTextBox().Focus();
      base.OnLoad(e);
    }
  }
}
