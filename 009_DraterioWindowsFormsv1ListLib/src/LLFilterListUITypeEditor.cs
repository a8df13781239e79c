/*
 * Gives a property a modal editor: the Modal edit style puts an ellipsis button in the grid, and
 * EditValue runs FrmFilterList over the current array, keeping the old value unless the dialog
 * ends with OK.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// Editor of LLRichDataGridViewFilter.Filter: opens FrmFilterList on the current values and
    /// returns its list when the form closes with OK.
    /// </summary>
    internal class LLFilterListUITypeEditor : UITypeEditor
    {
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            return UITypeEditorEditStyle.Modal;
        }

        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {
            IWindowsFormsEditorService service = provider == null ? null :
                (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
            // A null value opens the form on an empty array.
            using (FrmFilterList form = new FrmFilterList((object[])value ?? new object[0]))
            {
                // With no editor service, from a null provider or none registered, the form is
                // shown on its own.
                DialogResult result = service != null ? service.ShowDialog(form) : form.ShowDialog();
                return result == DialogResult.OK ? form.Filter : value;
            }
        }
    }
}
