/*
 * Lets a property grid set an object-typed property to a value of a chosen built-in type.
 * EditValue builds a small modal form with a type list and a text box, and fills them with the
 * current value's type and text. On OK it converts the text with Convert.ChangeType in the current
 * culture. On Cancel, or when the conversion fails, it returns the old value.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Globalization;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// Editor of object-typed value properties (an item's Value, a check box's CheckedValue): the
    /// user picks a type and types the value, which is converted to that type.
    /// </summary>
    public class ObjectTypeUITypeEditor : UITypeEditor
    {
        /// <summary>
        /// Modal makes the property grid show an ellipsis button that calls EditValue.
        /// </summary>
        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            return UITypeEditorEditStyle.Modal;
        }

        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {
            // Without a provider or an editor service, the dialog is later shown on its own with
            // Form.ShowDialog.
            IWindowsFormsEditorService MyEditorService = provider == null ? null : (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
            using (Form MyForm = new Form())
            {
                ComboBox CboType = new ComboBox();
                TextBox TxtValue = new TextBox();
                Button BtnOk = new Button();
                Button BtnCancel = new Button();
                CboType.DropDownStyle = ComboBoxStyle.DropDownList;
                // Only codes of concrete built-in types, Boolean through String, are offered.
                foreach (TypeCode MyTypeCode in Enum.GetValues(typeof(TypeCode)))
                    if (MyTypeCode != TypeCode.Empty && MyTypeCode != TypeCode.Object && MyTypeCode != TypeCode.DBNull)
                        CboType.Items.Add(MyTypeCode);
                CboType.SelectedItem = value == null ? TypeCode.String : Type.GetTypeCode(value.GetType());
                // A value whose type has no TypeCode of its own, such as a Point, gives
                // TypeCode.Object. That code is not in the list, so the selection falls back to
                // String.
                if (CboType.SelectedIndex < 0) CboType.SelectedItem = TypeCode.String;
                // Uses the same culture as the conversion below, so numbers and dates shown here
                // are read back in the same format.
                TxtValue.Text = value == null ? "" : Convert.ToString(value, CultureInfo.CurrentCulture);
                CboType.SetBounds(12, 12, 200, 21);
                TxtValue.SetBounds(12, 40, 200, 20);
                BtnOk.Text = "OK";
                BtnOk.DialogResult = DialogResult.OK;
                BtnOk.SetBounds(56, 70, 75, 23);
                BtnCancel.Text = "Cancel";
                BtnCancel.DialogResult = DialogResult.Cancel;
                BtnCancel.SetBounds(137, 70, 75, 23);
                MyForm.Controls.AddRange(new Control[] { CboType, TxtValue, BtnOk, BtnCancel });
                MyForm.AcceptButton = BtnOk;
                MyForm.CancelButton = BtnCancel;
                MyForm.ClientSize = new Size(224, 105);
                MyForm.FormBorderStyle = FormBorderStyle.FixedDialog;
                MyForm.MaximizeBox = false;
                MyForm.MinimizeBox = false;
                MyForm.StartPosition = FormStartPosition.CenterParent;
                MyForm.Text = "Value";
                DialogResult MyResult = MyEditorService != null ? MyEditorService.ShowDialog(MyForm) : MyForm.ShowDialog();
                if (MyResult != DialogResult.OK)
                    return value;
                try
                {
                    // Example: Int32 with "42" returns the boxed int 42, while "abc" throws
                    // FormatException and lands in the catch, which keeps the old value.
                    return Convert.ChangeType(TxtValue.Text, (TypeCode)CboType.SelectedItem, CultureInfo.CurrentCulture);
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message, "Value", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return value;
                }
            }
        }
    }
}
