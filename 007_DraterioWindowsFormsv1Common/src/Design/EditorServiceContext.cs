/*
 * Runs a property's UITypeEditor from designer code instead of from the property grid. EditValue
 * finds the property and its editor, then hands one context object to the editor as both
 * ITypeDescriptorContext and service provider. The editor calls back through GetService into
 * ShowDialog or DropDownControl here, and other services come from the site of the designer's
 * component. The edit sits between OnComponentChanging and OnComponentChanged, reported against
 * the designer's component, inside a designer transaction when a host is found.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace Draterio.Windows.Forms.v1.Common.Design
{
    /// <summary>
    /// Opens the UITypeEditor of one property of an object from a designer verb or menu item (for
    /// example the header button collection editor), inside a designer transaction so that the
    /// change can be undone and is serialized.
    /// </summary>
    public class EditorServiceContext : IWindowsFormsEditorService, ITypeDescriptorContext
    {
        private ComponentDesigner MyDesigner;
        private PropertyDescriptor MyProperty;
        private object MyInstance;

        private EditorServiceContext(ComponentDesigner designer, PropertyDescriptor property, object instance)
        {
            this.MyDesigner = designer;
            this.MyProperty = property;
            this.MyInstance = instance;
        }

        public static object EditValue(ComponentDesigner designer, object objectToChange, string propertyName)
        {
            PropertyDescriptor property = TypeDescriptor.GetProperties(objectToChange)[propertyName];
            EditorServiceContext context = new EditorServiceContext(designer, property, objectToChange);
            UITypeEditor editor = (UITypeEditor)property.GetEditor(typeof(UITypeEditor));
            object value = property.GetValue(objectToChange);
            // Without an editor nothing is shown and the current value comes back unchanged, with
            // no transaction opened.
            if (editor == null)
                return value;
            IDesignerHost host = (IDesignerHost)context.GetService(typeof(IDesignerHost));
            // The transaction groups the edit into one undo step named after the property; without
            // a designer host the edit still runs, untransacted.
            DesignerTransaction transaction = host == null ? null : host.CreateTransaction("Edit " + propertyName);
            try
            {
                context.OnComponentChanging();
                object newValue = editor.EditValue(context, context, value);
                // Editors that change a collection in place return the same instance, so SetValue
                // is skipped but the change notifications still go out.
                if (newValue != value)
                    property.SetValue(objectToChange, newValue);
                context.OnComponentChanged();
                if (transaction != null) transaction.Commit();
                return newValue;
            }
            finally
            {
                // Reached without a commit only when the editor or SetValue throws; the open
                // transaction is then cancelled.
                if (transaction != null && !transaction.Committed && !transaction.Canceled)
                    transaction.Cancel();
            }
        }

        public IContainer Container { get { return MyDesigner.Component.Site == null ? null : MyDesigner.Component.Site.Container; } }
        public object Instance { get { return MyInstance; } }
        public PropertyDescriptor PropertyDescriptor { get { return MyProperty; } }

        public bool OnComponentChanging()
        {
            IComponentChangeService service = (IComponentChangeService)GetService(typeof(IComponentChangeService));
            if (service != null)
                service.OnComponentChanging(MyDesigner.Component, MyProperty);
            return true;
        }

        public void OnComponentChanged()
        {
            IComponentChangeService service = (IComponentChangeService)GetService(typeof(IComponentChangeService));
            if (service != null)
                service.OnComponentChanged(MyDesigner.Component, MyProperty, null, null);
        }

        public object GetService(Type serviceType)
        {
            // The editor asks its provider for these two to open dialogs and drop-downs, so they
            // resolve to this object; anything else comes from the designer component's site, or
            // is null when the component is not sited.
            if (serviceType == typeof(ITypeDescriptorContext) || serviceType == typeof(IWindowsFormsEditorService))
                return this;
            return MyDesigner.Component.Site == null ? null : MyDesigner.Component.Site.GetService(serviceType);
        }

        public DialogResult ShowDialog(Form dialog)
        {
            IUIService uiService = (IUIService)GetService(typeof(IUIService));
            // IUIService parents the dialog to the designer's window; without it the dialog opens
            // on its own.
            return uiService != null ? uiService.ShowDialog(dialog) : dialog.ShowDialog();
        }

        private Form MyDropDownForm;

        public void DropDownControl(Control control)
        {
            MyDropDownForm = new Form();
            MyDropDownForm.FormBorderStyle = FormBorderStyle.None;
            MyDropDownForm.ShowInTaskbar = false;
            MyDropDownForm.StartPosition = FormStartPosition.Manual;
            MyDropDownForm.Location = Cursor.Position;
            MyDropDownForm.ClientSize = control.Size;
            control.Dock = DockStyle.Fill;
            MyDropDownForm.Controls.Add(control);
            MyDropDownForm.Deactivate += delegate { CloseDropDown(); };
            // Blocks until the form is hidden, either by the editor calling CloseDropDown or by
            // the form losing focus.
            MyDropDownForm.ShowDialog();
            // The control is taken off before Dispose, which would otherwise dispose it along with
            // the form's other children.
            MyDropDownForm.Controls.Remove(control);
            MyDropDownForm.Dispose();
            MyDropDownForm = null;
        }

        public void CloseDropDown()
        {
            if (MyDropDownForm != null)
                MyDropDownForm.Hide();
        }
    }
}
