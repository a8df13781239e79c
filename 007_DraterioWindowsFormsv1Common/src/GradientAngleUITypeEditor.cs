/*
 * Edits a gradient angle as an integer through a drop-down list of four fixed angles, each drawn
 * with a gradient swatch and a direction label. A single ListBox is kept and reused across edits.
 * It is configured on the first edit, preselected to match the current value, and shown through
 * the editor service. It closes as soon as a selection is made while it is visible.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace Draterio.Windows.Forms.v1.Common
{
    internal class GradientAngleUITypeEditor : System.Drawing.Design.UITypeEditor
    {
        /// <summary>
        /// Created once per editor instance and reused by every EditValue call.
        /// </summary>
        readonly private ListBox LstGradientTypes = new ListBox();
        private IWindowsFormsEditorService MyEditorService;

        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            return UITypeEditorEditStyle.DropDown;
        }

        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {
            MyEditorService = (IWindowsFormsEditorService)provider.GetService(typeof(IWindowsFormsEditorService));
            // Cleared first so that a selection left from a previous edit does not carry into this
            // one.
            LstGradientTypes.SelectedIndex = -1;

            // The list is empty only on the first call, so the handlers are attached and the items
            // added just once.
            if (LstGradientTypes.Items.Count == 0)
            {
                LstGradientTypes.SelectedIndexChanged += LstGradientTypes_SelectedIndexChanged;
                LstGradientTypes.MeasureItem += LstGradientTypes_MeasureItem;
                LstGradientTypes.DrawItem += LstGradientTypes_DrawItem;
                LstGradientTypes.BorderStyle = System.Windows.Forms.BorderStyle.None;
                LstGradientTypes.DrawMode = DrawMode.OwnerDrawVariable;
                // Items are stored as strings; the chosen one is parsed back to an int on return.
                LstGradientTypes.Items.AddRange(new object[] { "0", "90", "45", "135" });
            }

            // Matching is by string, so a current value of 45 selects the "45" item. Setting the
            // selection here raises SelectedIndexChanged, but the list is not yet visible, so the
            // drop-down is not closed.
            foreach (object item in LstGradientTypes.Items)
            {
                if (item.ToString() == value.ToString())
                {
                    LstGradientTypes.SelectedItem = item;
                    break;
                }
            }

            // Blocks until the drop-down closes.
            MyEditorService.DropDownControl(LstGradientTypes);

            // If the current value matched an item and the user closes the list without choosing,
            // that preselected angle is returned unchanged. With no match and no choice, the
            // original value is passed through.
            if (LstGradientTypes.SelectedIndex > -1)
            {
                return base.EditValue(context, provider, int.Parse(LstGradientTypes.Items[LstGradientTypes.SelectedIndex].ToString()));
            }
            else
            {
                return base.EditValue(context, provider, value);
            }
        }

        private void LstGradientTypes_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            if (LstGradientTypes.SelectedIndex > -1 && LstGradientTypes.Visible)
            {
                MyEditorService.CloseDropDown();
            }
        }

        private void LstGradientTypes_MeasureItem(object sender, MeasureItemEventArgs e)
        {
            // Each row is four units taller than the list font's height.
            e.ItemHeight = LstGradientTypes.Font.Height + 4;
        }

        private void LstGradientTypes_DrawItem(object sender, DrawItemEventArgs e)
        {
            // Skips drawing for indexes outside the item list.
            if (e.Index < 0 | e.Index > LstGradientTypes.Items.Count - 1)
            {
                return;
            }

            e.DrawBackground();

            // The gradient brush covers a square whose side is the row height, e.g. 20 for a
            // 20-high row, and uses the item's angle in degrees.
            LinearGradientBrush MyBrush = new LinearGradientBrush(new Rectangle(0, 0, e.Bounds.Height, e.Bounds.Height), SystemColors.ActiveCaption, SystemColors.Window, int.Parse(LstGradientTypes.Items[e.Index].ToString()));

            Pen MyPen;
            // Selected rows draw their label in the window color so it contrasts with the
            // highlight background painted by DrawBackground.
            if ((e.State & DrawItemState.Selected) == DrawItemState.Selected)
            {
                MyPen = new Pen(SystemColors.Window, 1.0f);
            }
            else
            {
                MyPen = new Pen(SystemColors.WindowText, 1.0f);
            }

            StringFormat MyStringFormatLeft = new StringFormat();
            MyStringFormatLeft.Alignment = StringAlignment.Near;
            MyStringFormatLeft.LineAlignment = StringAlignment.Center;

            // The outline sits one unit inside the row's left and top edges, and the fill sits one
            // unit inside the outline.
            e.Graphics.DrawRectangle(SystemPens.WindowText, e.Bounds.Left + 1, e.Bounds.Top + 1, e.Bounds.Height - 3, e.Bounds.Height - 3);
            e.Graphics.FillRectangle(MyBrush, e.Bounds.Left + 2, e.Bounds.Top + 2, e.Bounds.Height - 4, e.Bounds.Height - 4);

            // The label starts just right of the swatch and fills the rest of the row width. Angle
            // 0 is labelled Horizontal, 90 Vertical, 45 ForwardDiagonal and 135 BackwardDiagonal.
            switch (LstGradientTypes.Items[e.Index].ToString())
            {
                case "0":
                    e.Graphics.DrawString("Horizontal", LstGradientTypes.Font, MyPen.Brush, new Rectangle(e.Bounds.Left + e.Bounds.Height, e.Bounds.Top + 1, e.Bounds.Width - e.Bounds.Height, e.Bounds.Height), MyStringFormatLeft);
                    break;

                case "45":
                    e.Graphics.DrawString("ForwardDiagonal", LstGradientTypes.Font, MyPen.Brush, new Rectangle(e.Bounds.Left + e.Bounds.Height, e.Bounds.Top + 1, e.Bounds.Width - e.Bounds.Height, e.Bounds.Height), MyStringFormatLeft);
                    break;

                case "90":
                    e.Graphics.DrawString("Vertical", LstGradientTypes.Font, MyPen.Brush, new Rectangle(e.Bounds.Left + e.Bounds.Height, e.Bounds.Top + 1, e.Bounds.Width - e.Bounds.Height, e.Bounds.Height), MyStringFormatLeft);
                    break;

                case "135":
                    e.Graphics.DrawString("BackwardDiagonal", LstGradientTypes.Font, MyPen.Brush, new Rectangle(e.Bounds.Left + e.Bounds.Height, e.Bounds.Top + 1, e.Bounds.Width - e.Bounds.Height, e.Bounds.Height), MyStringFormatLeft);
                    break;
            }

            MyBrush.Dispose();
            MyPen.Dispose();
            MyStringFormatLeft.Dispose();
        }
    }
}
