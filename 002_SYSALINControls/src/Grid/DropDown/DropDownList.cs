/*
 * Hosts a TreeListView that fills the control and turns a chosen row into a DropDownSelection,
 * which it passes to the host given through SetHost. A selection happens on a click or a
 * double-click, depending on MouseSelectionType, or on Enter for the first selected element. Esc
 * asks the host to hide the drop-down. SetHost must be called before any of these events, because
 * the handlers call the host directly. Columns are added through AddColumn, or by working on the
 * view returned by GetTreeListView.
 */
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Data;
using SYSALIN.Controls.Grid.Render;
using System.Drawing.Design;
using SYSALIN.Controls.Grid.Events;
using System.Drawing;
using SYSALIN.Controls.Grid.Editor;
using System.ComponentModel;

namespace SYSALIN.Controls.Grid.DropDown
{
  public class DropDownList : System.Windows.Forms.UserControl, IDropDownList
  {
    //-----------------------------------------------
    private System.ComponentModel.IContainer components;
    //-----------------------------------------------
    TreeListView treeListView;
    /// <summary>
    /// Holds default(EnMouseSelectionType) until the setter runs. Both click handlers compare
    /// against it on every event, so a value equal to neither Click nor DoubleClick turns mouse
    /// selection off.
    /// </summary>
    EnMouseSelectionType mouseSelectionType;
    IDropDownHost dropDownHost;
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
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DropDownList));
      SYSALIN.Controls.Grid.Render.Office2007TreeListRenderer office2007TreeListRenderer1 = new SYSALIN.Controls.Grid.Render.Office2007TreeListRenderer();
      this.treeListView = new SYSALIN.Controls.Grid.TreeListView();
      this.SuspendLayout();
      // 
      // treeListView
      // 
      this.treeListView.AllowDrag = false;
      this.treeListView.AllowReorderColumns = true;
      this.treeListView.AllowResizeColumns = true;
      this.treeListView.AllowResizeRows = false;
      this.treeListView.AllowSort = true;
      this.treeListView.AlphaBackColor = ((byte)(255));
      this.treeListView.AlternatingRowColor = System.Drawing.Color.Empty;
      this.treeListView.AutoGenerateBoundColumns = false;
      this.treeListView.BackColor = System.Drawing.Color.Transparent;
      this.treeListView.BusyWaitImage = ((System.Drawing.Image)(resources.GetObject("treeListView.BusyWaitImage")));
      this.treeListView.BusyWaitText = "Loading data...";
      this.treeListView.ChildRowIndent = 18;
      this.treeListView.ColumnAdjustMode = SYSALIN.Controls.Grid.Data.ColumnAdjustMode.Proportional;
      this.treeListView.ColumnHeadersHeight = 23;
      this.treeListView.Cursor = System.Windows.Forms.Cursors.Default;
      this.treeListView.Dock = System.Windows.Forms.DockStyle.Fill;
      this.treeListView.FixedColumnCount = 0;
      this.treeListView.Font = new System.Drawing.Font("Segoe UI", 8.25F);
      this.treeListView.FontColumnHeader = new System.Drawing.Font("Segoe UI", 8.25F);
      this.treeListView.ForeColor = System.Drawing.Color.Black;
      this.treeListView.GridLineColorHorizontal = System.Drawing.SystemColors.InactiveBorder;
      this.treeListView.GridLineColorVertical = System.Drawing.SystemColors.InactiveBorder;
      this.treeListView.GridLines = SYSALIN.Controls.Grid.Render.GridLines.None;
      this.treeListView.GroupBoxHeight = 35;
      this.treeListView.GroupBoxText = "Drag a column header here to group by that column";
      this.treeListView.GroupHeight = 23;
      this.treeListView.HotTracking = true;
      this.treeListView.HoverBackColor = System.Drawing.SystemColors.HotTrack;
      this.treeListView.Location = new System.Drawing.Point(0, 0);
      this.treeListView.MultiSelect = false;
      this.treeListView.Name = "treeListView";
      this.treeListView.RangeSelect = true;
      office2007TreeListRenderer1.BackColorGroupBox = System.Drawing.Color.LightGray;
      office2007TreeListRenderer1.ColorMoveIndicator = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(0)))), ((int)(((byte)(128)))));
      office2007TreeListRenderer1.ColorResizeIndicator = System.Drawing.Color.Black;
      office2007TreeListRenderer1.UseSelectionBackColor = false;
      this.treeListView.Renderer = office2007TreeListRenderer1;
      this.treeListView.RenderType = SYSALIN.Controls.Common.EnRenderType.Office2007;
      this.treeListView.RowHeadersWidth = 22;
      this.treeListView.RowHeight = 22;
      this.treeListView.SelectionBackColor = System.Drawing.SystemColors.Highlight;
      this.treeListView.SelectionForeColor = System.Drawing.SystemColors.ControlText;
      this.treeListView.SelectionType = SYSALIN.Controls.Grid.Data.SelectionType.Row;
      this.treeListView.ShowColumnHeaders = true;
      this.treeListView.ShowGroupBox = false;
      this.treeListView.ShowRowHeaders = false;
      this.treeListView.ShowSummaryRow = false;
      this.treeListView.Size = new System.Drawing.Size(254, 237);
      this.treeListView.SummaryRowHeight = 45;
      this.treeListView.TabIndex = 0;
      this.treeListView.Text = "treeListView1";
      this.treeListView.TreeColumn = null;
      this.treeListView.TreeMode = true;
      this.treeListView.DoubleClickElement += new SYSALIN.Controls.Grid.Events.DoubleClickEventHandler(this.treeListView_DoubleClickElement);
      this.treeListView.ClickElement += new SYSALIN.Controls.Grid.Events.ClickEventHandler(this.treeListView_ClickElement);
      this.treeListView.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.treeListView_KeyPress);
      // 
      // DropDownList
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.Controls.Add(this.treeListView);
      this.Name = "DropDownList";
      this.Size = new System.Drawing.Size(254, 237);
      this.ResumeLayout(false);

    }

    #endregion

    //-----------------------------------------------
    public DropDownList()
    {
      InitializeComponent();
    }
    //-----------------------------------------------
    public EnMouseSelectionType MouseSelectionType
    {
      set
      {
        if (mouseSelectionType != value)
        {
          mouseSelectionType = value;
        }
      }
    }
    //-----------------------------------------------
    public TreeListView GetTreeListView()
    {
      return treeListView;
    }
    //-----------------------------------------------
    public void AddColumn(TreeListColumn column)
    {
      treeListView.Columns.Add(column);
    }
    //-----------------------------------------------
    public void SetHost(IDropDownHost host)
    {
      dropDownHost = host;
    }
    //-----------------------------------------------
    protected virtual void OnSelection(TreeListElement selectedElement)
    {
      // Only rows produce a selection, and any other element is ignored. The first cell supplies
      // the text, image and value, so column 0 must hold the data the host should receive.
      TreeListRow row = selectedElement as TreeListRow;
      if (row != null)
      {
        TreeListCell cell = row.Cells[0];
        DropDownSelection dataSelection = new DropDownSelection(cell.Text,
                                                                cell.CellImage, 
                                                                cell.Value);
        dropDownHost.DoSelection(dataSelection);
      }
    }
    //-----------------------------------------------
    void treeListView_DoubleClickElement(object sender, TreeListElementEventArgs e)
    {
      if (mouseSelectionType == EnMouseSelectionType.DoubleClick)
      {
        OnSelection(e.RelatedElement);
      }
    }
    //-----------------------------------------------
    void treeListView_KeyPress(object sender, KeyPressEventArgs e)
    {
      // With nothing selected, Enter does nothing.
      if (e.KeyChar == 13 && treeListView.SelectedElements.Count > 0)
      {
        // ENTER
        OnSelection(treeListView.SelectedElements[0]);
      }

      if (e.KeyChar == 27)
      {
        // ESC
        dropDownHost.HideDropDown();
      }
    }
    //-----------------------------------------------
    void treeListView_ClickElement(object sender, TreeListElementEventArgs e)
    {
      if (mouseSelectionType == EnMouseSelectionType.Click)
      {
        OnSelection(e.RelatedElement);
      }
    }
  }
}
