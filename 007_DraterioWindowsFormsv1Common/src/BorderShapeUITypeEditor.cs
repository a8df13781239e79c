/*
 * Provides the property-grid drop-down for picking a border shape. The first EditValue call fills
 * a reusable list box with four shape names and attaches its selection handler. Each call then
 * shows the list through the editor service, which blocks until the drop-down closes. A click on
 * an item fires the handler, which closes the drop-down. The chosen name becomes a new BorderShape
 * with all four corners set to that shape. If nothing was chosen, the incoming value is returned
 * unchanged.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Drawing.Design;
using System.ComponentModel;

namespace Draterio.Windows.Forms.v1.Common
{
    internal class BorderShapeUITypeEditor : UITypeEditor
    {
        /// <summary>
        /// Refreshed on every EditValue call, so the handler closes the drop-down of the edit in
        /// progress.
        /// </summary>
        private IWindowsFormsEditorService MyEditorService;
        /// <summary>
        /// One list box is reused across edits, so items and the handler must be added only once.
        /// </summary>
        private ListBox LstBorderShapes = new ListBox();

        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            return UITypeEditorEditStyle.DropDown;
        }

        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {
            MyEditorService = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
            LstBorderShapes.SelectedIndex = -1;
            // An empty item list marks the first call, so the handler is not attached twice.
            if (LstBorderShapes.Items.Count == 0)
            {
                LstBorderShapes.SelectedIndexChanged += new EventHandler(LstBorderShapes_SelectedIndexChanged);
                LstBorderShapes.BorderStyle = System.Windows.Forms.BorderStyle.None;
                LstBorderShapes.Items.AddRange(new object[]{ "Rectangle", "Circle", "Round", "Chamfer"});
            }
            // Does not return until the drop-down closes, either from the handler or from the user
            // dismissing it.
            MyEditorService.DropDownControl(LstBorderShapes);

            if (LstBorderShapes.SelectedIndex > -1)
            {
                BorderShape MyBorderShape = new BorderShape();
                // For example, picking "Round" yields a BorderShape whose TopLeft, TopRight,
                // BottomLeft and BottomRight are all BorderShapes.Round.
                switch (LstBorderShapes.SelectedItem.ToString())
                {
                    case "Rectangle":
                        MyBorderShape.TopLeft = BorderShapes.Rectangle;
                        MyBorderShape.TopRight = BorderShapes.Rectangle;
                        MyBorderShape.BottomLeft = BorderShapes.Rectangle;
                        MyBorderShape.BottomRight = BorderShapes.Rectangle;
                        break;
                    case "Circle":
                        MyBorderShape.TopLeft = BorderShapes.Circle;
                        MyBorderShape.TopRight = BorderShapes.Circle;
                        MyBorderShape.BottomLeft = BorderShapes.Circle;
                        MyBorderShape.BottomRight = BorderShapes.Circle;
                        break;
                    case "Round":
                        MyBorderShape.TopLeft = BorderShapes.Round;
                        MyBorderShape.TopRight = BorderShapes.Round;
                        MyBorderShape.BottomLeft = BorderShapes.Round;
                        MyBorderShape.BottomRight = BorderShapes.Round;
                        break;
                    case "Chamfer":
                        MyBorderShape.TopLeft = BorderShapes.Chamfer;
                        MyBorderShape.TopRight = BorderShapes.Chamfer;
                        MyBorderShape.BottomLeft = BorderShapes.Chamfer;
                        MyBorderShape.BottomRight = BorderShapes.Chamfer;
                        break;
                }
                // The base UITypeEditor returns the value passed to it, so this hands back the new
                // BorderShape.
                return base.EditValue(context, provider, MyBorderShape);
            }
            else
                return base.EditValue(context, provider, value);
        }

        private void LstBorderShapes_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Ignores the -1 set at the start of each edit and closes only on a real pick.
            if (LstBorderShapes.SelectedIndex > -1) MyEditorService.CloseDropDown();
        }
    }
}
