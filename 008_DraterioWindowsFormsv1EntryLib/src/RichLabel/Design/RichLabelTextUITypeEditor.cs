/*
 * Lets a designer edit a string value in a modal dialog. The editor service shows an
 * FrmELRichLabelTextEditor seeded with the current value, and the dialog's RichLabelText is
 * returned only when it closes with OK.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel.Design
{
  /// <summary>
  /// Opens the rich label text editor for the Text property; the edited markup is returned on OK.
  /// </summary>
  internal class RichLabelTextUITypeEditor : UITypeEditor
  {
    public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
    {
      return UITypeEditorEditStyle.Modal;
    }

    public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
    {
      if (context != null)
      {
        IWindowsFormsEditorService editorService = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
        using (FrmELRichLabelTextEditor MyEditorForm = new FrmELRichLabelTextEditor((string)value))
        {
          if (editorService.ShowDialog(MyEditorForm) == DialogResult.OK)
            return MyEditorForm.RichLabelText;
        }
      }
      // This is reached on any other dialog result or when there is no context, and the base
      // editor hands back the incoming value, so the property keeps its text.
      return base.EditValue(context, provider, value);
    }
  }
}
