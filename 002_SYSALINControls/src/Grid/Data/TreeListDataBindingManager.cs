/*
 * Connects a TreeListView to a data source through the WinForms binding context. ApplyDataBinding
 * looks up the CurrencyManager for the source and member, moves the list-change subscription to
 * it, captures the item properties, has the tree list rebuild its columns and then fills one row
 * per list item with values read by property name. Afterwards a list change either appends one row
 * or rebuilds all rows and reapplies the sort.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.ComponentModel;

namespace SYSALIN.Controls.Grid.Data {
	internal class TreeListDataBindingManager {
		private CurrencyManager currencyManager;
		private string dataMember;
		private object dataSource;
		private PropertyDescriptorCollection properties;
		private TreeListView treeList;
		private Int32 rowCount;

		public TreeListDataBindingManager(TreeListView treeList) {
			this.treeList = treeList;
			this.dataMember = "";
			this.rowCount = -1;
		}

		private void AddEventHandlers() {
			if (currencyManager != null) {
				currencyManager.PositionChanged += new EventHandler(this.currencyManager_PositionChanged);
				currencyManager.ListChanged += new ListChangedEventHandler(this.currencyManager_ListChanged);
			}
		}

		private void RemoveEventHandlers() {
			if (currencyManager != null) {
				currencyManager.PositionChanged -= new EventHandler(this.currencyManager_PositionChanged);
				currencyManager.ListChanged -= new ListChangedEventHandler(this.currencyManager_ListChanged);
			}
		}

		/// <summary>
		/// An item added at the end of the list is appended without re-sorting. Any other
		/// change rebuilds all rows and reapplies the sort.
		/// </summary>
		private void currencyManager_ListChanged(object sender, ListChangedEventArgs e) {
			// Count already includes the new item, so for a 5-item list an ItemAdded with NewIndex
			// 4 appends one row, while NewIndex 2 falls through to a full rebuild.
			if (e.ListChangedType == ListChangedType.ItemAdded && e.NewIndex == this.Count - 1) {
				this.AddDataBoundRow();
				return;
			}

			this.CreateDataBoundRows();

			if (treeList.SortColumn != null) {
				treeList.Rows.ApplySort();
			}
		}

		private void currencyManager_PositionChanged(object sender, EventArgs e) {
		}

		private void CreateDataBoundRows() {
			// With no currency manager Count is 0, so the rows are only cleared; otherwise rows
			// are rebuilt in list order, so each row's BoundIndex equals its list position.
			int c = this.Count;
			treeList.Rows.Clear();

			for (int i = 0; i < c; i++) {
				TreeListRow r = GetRowAtIndex(i);

				treeList.Rows.InsertInternal(treeList.Rows.Count, r);
			}

			// Grouping is refreshed once after all rows are inserted rather than per row.
			if (treeList.IsGrouped) {
				treeList.RefreshGrouping();
			}
		}

		private void AddDataBoundRow() {
			// Relies on the new item being last in the list, as the ListChanged handler checks; a
			// grouped view regroups, otherwise a repaint is enough.
			Int32 index = this.Count - 1;
			TreeListRow r = this.GetRowAtIndex(index);
			treeList.Rows.InsertInternal(treeList.Rows.Count, r);
			if (treeList.IsGrouped) {
				treeList.RefreshGrouping();
			} else {
				treeList.Invalidate();
			}
		}

		public CurrencyManager CurrencyManager {
			get { return currencyManager; }
		}

		public string DataMember {
			get { return dataMember; }
		}

		public object DataSource {
			get { return dataSource; }
		}

		internal void ApplyDataBinding(object dataSource, string dataMember) {
			this.dataSource = dataSource;
			this.dataMember = dataMember;

			// Source and member are stored even without a binding context, so a later call can
			// bind them.
			if (treeList.BindingContext == null) {
				return;
			}

			CurrencyManager newCurrencyManager = null;

			if (this.DataSource != null) {
				// The binding context hands back the same manager for the same source and member,
				// so rebinding to an unchanged source skips the rebuild below.
				newCurrencyManager = (CurrencyManager)treeList.BindingContext[this.DataSource, this.DataMember];
			}

			if (currencyManager != newCurrencyManager) {
				// Handlers come off the old manager before the swap so the old list no longer
				// drives this tree.
				RemoveEventHandlers();
				currencyManager = newCurrencyManager;
				AddEventHandlers();

				if (currencyManager != null) {
					properties = currencyManager.GetItemProperties();
					// Columns are created before rows because GetRowAtIndex builds one cell per
					// existing column.
					treeList.CreateDataBoundColumns();
					this.CreateDataBoundRows();
				} else {
					properties = null;
					this.CreateDataBoundRows();
				}
			}
		}

		/// <summary>
		/// Returns null when no manager is bound; otherwise one column per item property in
		/// property order, editable unless the property is read-only, titled by its display name
		/// or, when that is empty, its name.
		/// </summary>
		internal TreeListColumn[] CreateBoundColumns() {
			if (properties == null) {
				return null;
			}
			List<TreeListColumn> columns = new List<TreeListColumn>();

			for (int i = 0; i < properties.Count; i++) {
				TreeListColumn c = new TreeListColumn();

				c.Index = i;
				c.DataPropertyName = properties[i].Name;
				c.Text = (!string.IsNullOrEmpty(properties[i].DisplayName)) ? properties[i].DisplayName : properties[i].Name;
				c.Name = properties[i].Name;
				c.AllowEdit = !properties[i].IsReadOnly;
				columns.Add(c);
			}

			return columns.ToArray();
		}

		public Int32 Count {
			get {
				if (currencyManager != null) {
					return currencyManager.Count;
				}

				return 0;
			}
		}

		/// <summary>
		/// Requires a bound manager and an index inside its list. A column with a null
		/// DataPropertyName gets the whole item as its value; a name matching no property (compared
		/// case-sensitively) leaves that cell's value unset. The finished row goes to
		/// OnRowDataBound before it is returned.
		/// </summary>
		public TreeListRow GetRowAtIndex(Int32 index) {
			TreeListRow r = new TreeListRow(this.treeList);
			object dataSourceRow = currencyManager.List[index];
			PropertyDescriptorCollection properties = currencyManager.GetItemProperties();

			foreach (TreeListColumn c in treeList.Columns) {
				TreeListCell cell = c.CreateTreeListCell();
				cell.ParentColumn = c;

				if (c.DataPropertyName == null) {
					cell.Value = dataSourceRow;
				} else {
					PropertyDescriptor propertyDescriptor = properties.Find(c.DataPropertyName, false);

					if (propertyDescriptor != null) {
						cell.Value = propertyDescriptor.GetValue(dataSourceRow);
					}
				}

				r.Cells.Add(cell);
			}

			r.BoundIndex = index;
			this.treeList.OnRowDataBound(dataSourceRow, r);
			return r;
		}

	}
}
