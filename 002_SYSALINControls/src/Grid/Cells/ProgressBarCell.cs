/*
 * A tree-list cell that holds an integer and paints it as a horizontal progress bar filling the
 * cell bounds. Values outside MinValue..MaxValue, which is 0..100 by default, are dropped by the
 * Value setter.
 */
using System;
using System.Drawing;

using SYSALIN.Controls.Grid.Data;
using SYSALIN.Controls.Grid.Slider;

using System.Windows.Forms;

namespace SYSALIN.Controls.Grid.Cells 
{
    public class ProgressBarCell : TreeListCell
    {
        public ProgressBarCell()
        {
            minValue = 0;
            maxValue = 100;
            Value = 0;
        }

        public ProgressBarCell(int value) : base(value)
        {
            // The range is set before Value, so the check below uses 0..100.
            minValue = 0;
            maxValue = 100;
            Value = value;
        }
        
        private int minValue;

        public int MinValue
        {
            get { return minValue; }
            // Changing either bound does not recheck the value already stored.
            set { minValue = value; }
        }
        
        private int maxValue;

        public int MaxValue
        {
            get { return maxValue; }
            set { maxValue = value; }
        }
        
        public override object Value
        {
            get
            {
                return base.Value;
            }
            set
            {
                // Accepts anything Convert.ToInt32 can turn into an integer within range, and
                // stores the original object rather than the converted int. For the default range,
                // 50 or "50" is kept, while 150 is ignored and the old value stays. Conversion
                // failures are swallowed the same way.
                try
                {
                    int val = Convert.ToInt32(value);
                    if(val >= minValue && val <=maxValue)
                    {
                        base.Value = value;
                    }
                }
                catch(Exception)
                {
                }
            }
        }

        private void DrawLine(Graphics gc, Rectangle backRect, int y, int r, int g, int b)
        {
            using(Pen pen = new Pen(Color.FromArgb(r,g, b)))
            {
                gc.DrawLine(pen, backRect.X, backRect.Y + y, (backRect.Width + backRect.X)-1, backRect.Y + y);
            }
        }
            
        public override void Paint(Graphics g, Font font, SolidBrush textBrush, Rectangle bounds, int indention, int expansionWidth)
        {
            ProgressBarRendererXP progressBarCreator = new ProgressBarRendererXP();
            // A new renderer is created on each paint; font, brush, indention and expansion width
            // are not used.
            progressBarCreator.DrawBar(g, bounds, System.Windows.Forms.Orientation.Horizontal, MinValue, MaxValue, Convert.ToInt32(Value));
        }
    }
}
