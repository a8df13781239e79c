/*
 * Designer collection editor for grid columns. When the user adds an item, it offers a fixed list
 * of ten column types: the six standard DataGridView columns and four Rich columns.
 */
using System;
using System.ComponentModel.Design;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.ListLib
{
    public class RichComboColumnCollectionEditor : CollectionEditor
    {
        public RichComboColumnCollectionEditor(Type type)
            : base(type)
        {
        }

        protected override Type[] CreateNewItemTypes()
        {
            // The first entry is the type the editor's Add button creates by default; the others
            // are picked from its drop-down.
            Type[] types = new Type[]
                      {
					typeof(DataGridViewTextBoxColumn),
					typeof(DataGridViewComboBoxColumn),
					typeof(DataGridViewImageColumn),
					typeof(DataGridViewCheckBoxColumn),
					typeof(DataGridViewButtonColumn),
					typeof(DataGridViewLinkColumn),
                    typeof(RichDataGridViewEntryColumn),
                    typeof(RichDataGridViewComboColumn),
					typeof(RichDataGridViewProgressColumn),
                    typeof(RichDataGridViewCheckColumn)
                      };
            return types;
        }
    }
}
