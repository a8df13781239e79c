/*
 * Tests that raising an ExSlider's Minimum above its current Value clamps Value to the new minimum
 * and raises ValueChanged exactly once.
 */
using SYSALIN.Controls.Grid.Slider;
using Xunit;

namespace SYSALINControls.Tests
{
    public class ExSliderTests
    {
        [Fact]
        public void MinimumRaisedAboveTheValueRaisesValueChanged()
        {
            // Maximum is set first so that Value 10 and the later Minimum of 30 both lie within
            // the range.
            using (ExSlider slider = new ExSlider { Maximum = 100, Value = 10 })
            {
                int changed = 0;
                slider.ValueChanged += (s, e) => changed++;
                slider.Minimum = 30;
                Assert.Equal(30, slider.Value);
                Assert.Equal(1, changed);
            }
        }
    }
}
