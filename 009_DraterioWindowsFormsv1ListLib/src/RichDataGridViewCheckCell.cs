/*
 * A grid cell that stores any object and shows it as a check box. Its check state is worked out by
 * comparing Value with the owning RichDataGridViewCheckColumn's CheckedValue and UncheckedValue
 * and its CheckThreeState flag. A click or the Space key moves Value to the next of those column
 * values, unless the grid or the column is read-only. Painting draws the border and then the box,
 * either as a system check box (themed or through ControlPaint) or custom-drawn from the column's
 * CheckBoxStyle. Every path casts OwningColumn to RichDataGridViewCheckColumn, so the cell only
 * works inside that column type.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
 
namespace Draterio.Windows.Forms.v1.ListLib
{
	/// <summary>
	/// A DataGridViewCell which stores a value represented by a checkbox displayable in the cell.
	/// </summary>
	internal class RichDataGridViewCheckCell : DataGridViewCell
	{
		/// <summary>
		/// Initializes a new instance of the RichDataGridViewCheckCell class.
		/// </summary>
		public RichDataGridViewCheckCell()
		{
		}
 
        /// <summary>
        /// The type of the cells formatted value.
        /// </summary>

        public override Type FormattedValueType
        {
            get
            {
                return typeof(Object);
            }
        }

        /// <summary>
        /// The default value for a cell is null.
        /// </summary>
        public override object DefaultNewRowValue
        {
            get
            {
                // A new row starts with null, which never equals CheckedValue. So CheckState reads
                // Unchecked in a two-state column and Indeterminate in a three-state one.
                return null;
            }
        }

        /// <summary>
        /// The type of the cells Value property.
        /// </summary>
        public override Type ValueType
        {
            get
            {
                return typeof(Object);
            }
        }

        /// <summary>
        /// Toggles the cell value as if clicked when space is pressed.
        /// </summary>
        protected override void OnKeyDown(KeyEventArgs e, int rowIndex)
        {
            // KeyData holds the modifiers too, so only a bare Space toggles; Shift+Space does not.
            // The key event still reaches the base afterwards.
            if (e.KeyData == Keys.Space)
            {
                OnClick(new DataGridViewCellEventArgs(ColumnIndex, rowIndex));
            }
            base.OnKeyDown(e, rowIndex);
        }

        /// <summary>
        /// Updates the control when a cursor is clicked on the current cell.
        /// </summary>
        protected override void OnClick(DataGridViewCellEventArgs e)
        {
            // The cast throws if the cell sits in another column type.
            RichDataGridViewCheckColumn rColumn = (RichDataGridViewCheckColumn)this.OwningColumn;
            // When read-only, the method returns before Value is touched and before base.OnClick.
            if (this.DataGridView.ReadOnly || rColumn.ReadOnly)
            {
                return;
            }
            // The cycle is Unchecked to Checked, then to Indeterminate in three-state mode or
            // straight back to Unchecked otherwise. From Indeterminate it goes to Unchecked.
            switch (CheckState)
            {
                case CheckState.Checked:
                    // IndeterminateCheckedValue reads back as Indeterminate only if it equals
                    // neither CheckedValue nor UncheckedValue, because CheckState tests those two
                    // first.
                    if (rColumn.CheckThreeState)
                        Value = rColumn.IndeterminateCheckedValue;
                    else
                        Value = rColumn.UncheckedValue;
                    break;
                case CheckState.Indeterminate:                    
                    Value = rColumn.UncheckedValue;
                    break;
                case CheckState.Unchecked:
                    Value = rColumn.CheckedValue;
                    break;
            }

            base.OnClick(e);
        }

        /// <summary>
        /// Paints the cell.
        /// </summary>
        protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle cellBounds, int rowIndex, DataGridViewElementStates cellState, object value, object formattedValue, string errorText, DataGridViewCellStyle cellStyle, DataGridViewAdvancedBorderStyle advancedBorderStyle, DataGridViewPaintParts paintParts)
        {
            // The box's state is read through CheckState from Value, not from the value or
            // formattedValue arguments. paintParts is not consulted.
            this.PaintBorder(graphics, clipBounds, cellBounds, cellStyle, advancedBorderStyle);
            this.DrawCellForeground(graphics, cellBounds, true);
        }

        internal void DrawCellForeground(Graphics graphics, Rectangle cellBounds, bool drawThemed)
        {
            RichDataGridViewCheckColumn column = (RichDataGridViewCheckColumn)this.OwningColumn;
            // The box is centred with integer division. For example, a 100x20 cell at (0,0) with a
            // 13x13 CheckSize gives left (100-13)/2 = 43 and top (20-13)/2 = 3.
            Rectangle cBox = new Rectangle(cellBounds.Left + (cellBounds.Width - column.CheckBoxStyle.CheckSize.Width) / 2,
                cellBounds.Top + (cellBounds.Height - column.CheckBoxStyle.CheckSize.Height) / 2, column.CheckBoxStyle.CheckSize.Width, column.CheckBoxStyle.CheckSize.Height);
            
            Pen myPen = null;

            Draterio.Windows.Forms.v1.Common.PaintStyle bStyle = column.CheckBoxStyle.CheckStyle.BackgroundStyle;
            Draterio.Windows.Forms.v1.Common.BorderStyle brStyle = column.CheckBoxStyle.CheckStyle.BorderStyle;
            // The pen is created before the branch, so it is disposed at the end whichever path
            // draws.
            myPen = new Pen(column.CheckBoxStyle.CheckStyle.ForeColor);
            CheckState value = this.CheckState;
            
            // The System visual style hands drawing to the system check box. Any other style
            // paints the box from the column's background and border styles.
            if (column.CheckBoxStyle.CheckVisualStyle == GridItemVisualStyles.System)
            {
                this.DrawSystemCheckBox(graphics, cBox, value, column, drawThemed);
            }
            else
            {
                System.Drawing.Drawing2D.GraphicsPath path = brStyle.GetGraphicsPath(cBox);
                // The last argument is true only for a Raised border type.
                bStyle.PaintPath(graphics, path, cBox, brStyle.BorderType == Draterio.Windows.Forms.v1.Common.BorderTypes.Raised);
                brStyle.Paint(graphics, cBox, false, default(Draterio.Windows.Forms.v1.Common.Office2003BorderColors));
                
                Point indnt = column.CheckBoxStyle.CheckStyle.ForeIndent;
                // The box shrinks by ForeIndent on each side. An indent of (2,2) turns 13x13 into
                // 9x9.
                cBox.Inflate(-indnt.X, -column.CheckBoxStyle.CheckStyle.ForeIndent.Y);

                if (value == CheckState.Checked)
                {
                    // The width and height are cut by one so that lines drawn to Right and Bottom
                    // stay inside the box. With 9x9 this gives 8x8, a pen width of 8/3 = 2 and
                    // bendX = 8/5*2 = 2.
                    cBox.Width -= 1; cBox.Height -= 1;

                    myPen.Width = cBox.Width / 3;
                    int bendX = cBox.Width / 5 * 2;

                    graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
                    // The tick runs from the top-right corner down to a bend near the bottom-left.
                    // From there it rises to the left edge at half height.
                    graphics.DrawLine(myPen, new Point(cBox.Right, cBox.Top), new Point(cBox.Left + bendX, cBox.Bottom));
                    graphics.DrawLine(myPen, new Point(cBox.Left + bendX, cBox.Bottom), new Point(cBox.Left, cBox.Bottom - cBox.Height / 2));
                    graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.Default;
                }
                else if (value == CheckState.Indeterminate)
                    graphics.FillRectangle(myPen.Brush, cBox);

                // The path is only created in the custom branch, so it is disposed here.
                path.Dispose();
            }
            myPen.Dispose();
        }
        
        internal CheckState CheckState
        {
            get
            {
                RichDataGridViewCheckColumn column =
                    (RichDataGridViewCheckColumn)this.OwningColumn;
                object val = this.Value;
                // CheckedValue is tested first, so if both column values are equal the cell reads
                // Checked. In a two-state column, any value that does not equal CheckedValue, null
                // included, reads Unchecked.
                if (val != null && val.Equals(column.CheckedValue))
                    return CheckState.Checked;
                else if ((val != null && val.Equals(column.UncheckedValue)) ||
                    !column.CheckThreeState)
                    return CheckState.Unchecked;
                else
                    return CheckState.Indeterminate;
            }
        }
        
        private void DrawSystemCheckBox(Graphics MyGraphics, Rectangle MyRectangle, CheckState MyCheckState, RichDataGridViewCheckColumn MyColumn, bool drawThemed)
        {
            // The themed renderer is used only when the caller asks for it, the column enables
            // themes, the renderer is supported and client-area visual styles are on. Otherwise
            // ControlPaint draws the box.
            if (drawThemed && MyColumn.CheckBoxStyle.EnableThemes &&
                    System.Windows.Forms.VisualStyles.VisualStyleRenderer.IsSupported &&
                    (Application.VisualStyleState == System.Windows.Forms.VisualStyles.VisualStyleState.ClientAndNonClientAreasEnabled ||
                     Application.VisualStyleState == System.Windows.Forms.VisualStyles.VisualStyleState.ClientAreaEnabled))
            {
                //1. Using Theme colors
                System.Windows.Forms.VisualStyles.VisualStyleRenderer renderer = null;

                // The visual style element is chosen from the check state and from whether the
                // grid is enabled. A disabled grid gets the Disabled variant.
                switch (MyCheckState)
                {
                    case CheckState.Checked:
                        if (this.DataGridView.Enabled)
                            renderer = new System.Windows.Forms.VisualStyles.VisualStyleRenderer(
                                System.Windows.Forms.VisualStyles.VisualStyleElement.Button.CheckBox.CheckedNormal);
                        else
                            renderer = new System.Windows.Forms.VisualStyles.VisualStyleRenderer(
                                System.Windows.Forms.VisualStyles.VisualStyleElement.Button.CheckBox.CheckedDisabled);
                        break;

                    case CheckState.Indeterminate:
                        if (this.DataGridView.Enabled)
                            renderer = new System.Windows.Forms.VisualStyles.VisualStyleRenderer(
                                System.Windows.Forms.VisualStyles.VisualStyleElement.Button.CheckBox.MixedNormal);
                        else
                            renderer = new System.Windows.Forms.VisualStyles.VisualStyleRenderer(
                                System.Windows.Forms.VisualStyles.VisualStyleElement.Button.CheckBox.MixedDisabled);
                        break;

                    case CheckState.Unchecked:
                        if (this.DataGridView.Enabled)
                            renderer = new System.Windows.Forms.VisualStyles.VisualStyleRenderer(
                                System.Windows.Forms.VisualStyles.VisualStyleElement.Button.CheckBox.UncheckedNormal);
                        else
                            renderer = new System.Windows.Forms.VisualStyles.VisualStyleRenderer(
                                System.Windows.Forms.VisualStyles.VisualStyleElement.Button.CheckBox.UncheckedDisabled);
                        break;
                }
                // renderer is never null here, because CheckState only yields the three cases
                // handled above.
                renderer.DrawBackground(MyGraphics, MyRectangle);
                return;
            }
            else
            {
                // 2. Without themes, ControlPaint is used
                ButtonState state = ButtonState.Normal;
                // Indeterminate also maps to ButtonState.Checked, but it is drawn with
                // DrawMixedCheckBox below, which gives the mixed look.
                switch (MyCheckState)
                {
                    case CheckState.Checked:
                        state = ButtonState.Checked;
                        break;
                    case CheckState.Indeterminate:
                        state = ButtonState.Checked;
                        break;
                    case CheckState.Unchecked:
                        break;
                }

                if (MyCheckState == CheckState.Indeterminate)
                {
                    // CheckState.Indeterminate applies the ControlPaint.DrawMixedCheckBox
                    if (!this.DataGridView.Enabled)
                        ControlPaint.DrawMixedCheckBox(MyGraphics, MyRectangle,
                            state | ButtonState.Inactive);
                    else
                        ControlPaint.DrawMixedCheckBox(MyGraphics, MyRectangle, state);
                }
                else
                {
                    // A disabled grid adds ButtonState.Inactive to the state so the box is drawn
                    // greyed.
                    if (!this.DataGridView.Enabled)
                        ControlPaint.DrawCheckBox(MyGraphics, MyRectangle,
                            state | ButtonState.Inactive);
                    else
                        ControlPaint.DrawCheckBox(MyGraphics, MyRectangle, state);
                }
            }
        }

    }    
}
