/*
 * Provides a design-time drop-down editor that lets a property grid pick one column from a column
 * collection, or none. EditValue builds a fresh list box with a "(none)" row and then one row per
 * column header text. It keeps MyColumns index-aligned with those rows. The list is shown through
 * the editor service, which blocks until the drop-down closes, and any selection change closes it.
 * The column behind the selected row is returned, or null.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Drawing.Design;
using System.ComponentModel;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Windows.Forms.Layout;
using System.Reflection;

namespace Draterio.Windows.Forms.v1.Common
{
	public class RichComboColumnUITypeEditor : UITypeEditor
	{
		private System.Windows.Forms.ListBox LstColumnList;
		private IWindowsFormsEditorService MyEditorService;
        private ImageList MyImageList;
        /// <summary>
        /// Index 0 holds null for the "(none)" row, so any list index maps straight to its column.
        /// </summary>
        List<DataGridViewColumn> MyColumns = new List<DataGridViewColumn>();

		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			return UITypeEditorEditStyle.DropDown;
		}
		public override bool GetPaintValueSupported(ITypeDescriptorContext context)
		{
			return false;
		}
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			// determine if a context was passed
			if (context != null)
			{
                MyEditorService = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
                // Each edit rebuilds the list, disposing the one from the previous edit.
                if (LstColumnList != null) LstColumnList.Dispose();
				LstColumnList = new ListBox();
                MyColumns.Clear();
                
                LstColumnList.BorderStyle = System.Windows.Forms.BorderStyle.None;
                LstColumnList.Items.Clear();
                LstColumnList.Items.Add("(none)");
                MyColumns.Add(null);

                // A null value preselects "(none)"; a column equal to value is preselected in the
                // loop below.
                if (value == null) LstColumnList.SelectedIndex = 0;

                if (context.Instance is Draterio.Windows.Forms.v1.ListLib.LLRichComboBox || context.Instance is DataGridViewColumn || context.Instance.GetType().FullName.Contains("ListBoxItem"))
                {
                    DataGridViewColumnCollection cols = null;
                    if (context.Instance is Draterio.Windows.Forms.v1.ListLib.LLRichComboBox)
                    {
                        cols = ((Draterio.Windows.Forms.v1.ListLib.LLRichComboBox)context.Instance).Columns;
                    }
                    else
                    {
                        // Instances other than LLRichComboBox expose their columns through a
                        // property named "Columns", read via its descriptor.
                        PropertyDescriptor pd = TypeDescriptor.GetProperties(context.Instance)["Columns"];
                        if (pd != null) cols = (DataGridViewColumnCollection)pd.GetValue(context.Instance);
                    }
                    foreach (DataGridViewColumn col in cols)
                    {
                        LstColumnList.Items.Add(col.HeaderText);
                        MyColumns.Add(col);
                        if (col.Equals(value)) LstColumnList.SelectedIndex = LstColumnList.Items.Count - 1;
                    }
                }

                // Preselection above happens before this handler is attached, so it cannot close
                // the drop-down early.
                LstColumnList.SelectedIndexChanged += new EventHandler(LstImageList_SelectedIndexChanged);
				MyEditorService.DropDownControl(this.LstColumnList); //Hand the drop down over
                LstColumnList.SelectedIndexChanged -= new EventHandler(LstImageList_SelectedIndexChanged);

                // Row 0 and no selection (-1) both give null; selecting row 2 returns
                // MyColumns[2], the second column.
                if (LstColumnList.SelectedIndex > 0) return base.EditValue(context, provider, MyColumns[LstColumnList.SelectedIndex]);
                return base.EditValue(context, provider, null);
			}
			// fallback to base in the unlikely event no context is available
			return base.EditValue(context, provider, value);
		}

		private void LstImageList_SelectedIndexChanged(object sender, EventArgs e)
		{
            // The Visible check ignores selection changes made while the list is not on screen.
            if (LstColumnList.SelectedIndex > -1 && LstColumnList.Visible) MyEditorService.CloseDropDown();
		}
	}
}
