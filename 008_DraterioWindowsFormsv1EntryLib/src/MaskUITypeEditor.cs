/*
 * Shows a modal mask editor dialog, reached by an ellipsis button in the property grid. The
 * current mask seeds its text box, and the edited text is returned only when the dialog ends with
 * OK.
 */
using System;
using System.Drawing.Design;
using System.ComponentModel;
using System.Windows.Forms.Design;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.EntryLib
{
	/// <summary>
	/// Editor Type for the mask.
	/// </summary>
	internal class MaskUITypeEditor : UITypeEditor
	{
		public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
		{
			return UITypeEditorEditStyle.Modal;
		}
		public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
		{
			// Without a context, and on Cancel, the base editor gets the original value and
			// returns it unchanged.
			if(context != null)
			{
				IWindowsFormsEditorService editorService = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
				FrmMaskEditor MyELEditorForm = new FrmMaskEditor();
				MyELEditorForm.ELEBMask.Text = (string) value;
				if(editorService.ShowDialog(MyELEditorForm) == DialogResult.OK)
				{
					return base.EditValue (context,provider,MyELEditorForm.ELEBMask.Text);
				}
			}
			return base.EditValue (context,provider,value);
		}
	}
}
