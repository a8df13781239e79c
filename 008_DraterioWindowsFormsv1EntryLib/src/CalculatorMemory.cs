/*
 * A Label that scales itself from a remembered base size and position rather than from its current
 * bounds. The first size change fixes the base size at 24 by 24, and the first location change
 * records the starting point. ScaleCore multiplies both by the scale factors, so repeated scaling
 * does not compound.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    internal class CalculatorMemory : Label
    {
        #region private variables ---------------------
        private const int defaultWidth  = 24;
        private const int defaultHeight = 24;
        private bool sizeInitialized;

        private int width0;
        private int height0;
        private bool locationInitialized;
        private int x0;
        private int y0;
        #endregion

        public CalculatorMemory()
            : base()
        {
        }

        protected override void ScaleCore(float dx, float dy)
        {
            // Example: with dx = dy = 1.5 the size becomes 36 by 36 from the 24 base, whatever the
            // current size is.
            Size = new Size((int)(dx * width0), (int)(dy * height0));
            Location = new Point((int)(dx * x0), (int)(dy * y0));
        }

        protected override void OnSizeChanged(EventArgs e)
        {
            if (!sizeInitialized)
            {
                width0 = defaultWidth;
                height0 = defaultHeight;
                sizeInitialized = true;
            }
        }

        protected override void OnLocationChanged(EventArgs e)
        {
            base.OnLocationChanged(e);
            if (!locationInitialized)
            {
                x0 = Left;
                y0 = Top;
                locationInitialized = true;
            }
        }
    }
}
