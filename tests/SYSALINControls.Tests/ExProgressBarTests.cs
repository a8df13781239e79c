/*
 * Tests the progress bar. The gradient renderer's fill length must follow the value, and raising
 * Minimum above the current value must clamp Value and raise ValueChanged once.
 */
using System.Drawing;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Slider;
using Xunit;

namespace SYSALINControls.Tests
{
    public class ExProgressBarTests
    {
        [Fact]
        public void GradientBarFillGrowsWithTheValue()
        {
            ProgressBarRendererGradient renderer = new ProgressBarRendererGradient { ColorBar = Color.Red };
            using (Bitmap bmp = new Bitmap(200, 30))
            {
                using (Graphics g = Graphics.FromImage(bmp))
                    renderer.DrawBar(g, new Rectangle(0, 0, 200, 30), Orientation.Horizontal, 0, 100, 90);
                Assert.Equal(Color.Red.ToArgb(), bmp.GetPixel(160, 8).ToArgb());
                Assert.NotEqual(Color.Red.ToArgb(), bmp.GetPixel(190, 8).ToArgb());
            }
        }
    

        [Fact]
        public void MinimumRaisedAboveTheValueRaisesValueChanged()
        {
            using (ExProgressBar bar = new ExProgressBar { Value = 10 })
            {
                int changed = 0;
                bar.ValueChanged += (s, e) => changed++;
                // The new minimum of 30 pulls Value up from 10, and that change counts as exactly
                // one ValueChanged.
                bar.Minimum = 30;
                Assert.Equal(30, bar.Value);
                Assert.Equal(1, changed);
            }
        }
    }
}
