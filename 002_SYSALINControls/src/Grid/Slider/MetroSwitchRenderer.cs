using SYSALIN.Controls.Grid.Util;

namespace SYSALIN.Controls.Grid.Slider
{
    /// <summary>
    /// Represents a metro switch control renderer.
    /// </summary>
    public class MetroSwitchRenderer : SwitchRenderer
    {
        /// <summary>
        /// Gets or sets color of switch.
        /// </summary>
        public System.Drawing.Color ColorSwitch
        {
            get
            {
                return colorSwitch;
            }

            set
            {
                colorSwitch = value;
            }
        }
        private System.Drawing.Color colorSwitch = System.Drawing.Color.Black;

        /// <summary>
        /// Paints border of switch.
        /// </summary>
        /// <param name="g">Graphics</param>
        /// <param name="bounds">Bounds</param>
        /// <param name="control">SwitchControl</param>
        public override void PaintBorder(System.Drawing.Graphics g, System.Drawing.Rectangle bounds, SwitchControl control)
        {
            // The border pen is 2 px wide and centered on the path, so it is inset by one pixel on
            // the left and right.
            System.Drawing.Rectangle rect = GraphicUtil.GetRectangle(bounds, 1, 0, 1, 0);

            using (System.Drawing.Pen pen = new System.Drawing.Pen(control.BorderColor, 2.0f))
                g.DrawRectangle(pen, rect);
        }

        /// <summary>
        /// Paints first state.
        /// </summary>
        /// <param name="g">Graphics</param>
        /// <param name="bounds">Bounds</param>
        /// <param name="control">SwitchControl</param>
        public override void PaintState1(System.Drawing.Graphics g, System.Drawing.Rectangle bounds, SwitchControl control)
        {
           // The state areas are inset so they stay inside the 2 px border.
           System.Drawing.Rectangle rect = GraphicUtil.GetRectangle(bounds, 3, 0, 3, 2);

            using (System.Drawing.SolidBrush brush = new System.Drawing.SolidBrush(control.BackColorState1))
                g.FillRectangle(brush, rect);
        }

        /// <summary>
        /// Paints second state.
        /// </summary>
        /// <param name="g">Graphics</param>
        /// <param name="bounds">Bounds</param>
        /// <param name="control">SwitchControl</param>
        public override void PaintState2(System.Drawing.Graphics g, System.Drawing.Rectangle bounds, SwitchControl control)
        {
            System.Drawing.Rectangle rect = GraphicUtil.GetRectangle(bounds, 0, 1, 3, 2);

            using (System.Drawing.SolidBrush brush = new System.Drawing.SolidBrush(control.BackColorState2))
                g.FillRectangle(brush, rect);
        }
        
        /// <summary>
        /// Paints text
        /// </summary>
        /// <param name="g">Graphics</param>
        /// <param name="bounds">Bounds</param>
        /// <param name="control">SwitchControl</param>
        public override void PaintTextState1(System.Drawing.Graphics g, System.Drawing.Rectangle bounds, SwitchControl control)
        {
            // This style draws no text in either state.
            ;
        }

        /// <summary>
        /// Paints text
        /// </summary>
        /// <param name="g">Graphics</param>
        /// <param name="bounds">Bounds</param>
        /// <param name="control">SwitchControl</param>
        public override void PaintTextState2(System.Drawing.Graphics g, System.Drawing.Rectangle bounds, SwitchControl control)
        {
            ;
        }

        /// <summary>
        /// Paints switch
        /// </summary>
        /// <param name="g">Graphics</param>
        /// <param name="bounds">Bounds</param>
        /// <param name="control">SwitchControl</param>
        public override void PaintSwitch(System.Drawing.Graphics g, System.Drawing.Rectangle bounds, SwitchControl control)
        {
            // Negative insets make the switch knob one pixel larger than the given bounds on the
            // affected sides.
            System.Drawing.Rectangle rect = GraphicUtil.GetRectangle(bounds, 0, -1, 0, -1);

            using (System.Drawing.SolidBrush brush = new System.Drawing.SolidBrush(ColorSwitch))
                g.FillRectangle(brush, rect);
        }
    }

}
