/*
 * Toggles a RotatingImageButton that starts at 90 degrees twice and checks it reaches State2 and
 * then returns to State1, pumping the message loop after each toggle until the state changes.
 */
using System;
using System.Threading;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Buttons;
using SYSALIN.Controls.Grid.Slider;
using Xunit;

namespace SYSALINControls.Tests
{
    public class RotatingImageButtonTests
    {
        /// <summary>
        /// Pumps Windows messages every 5 ms until the condition holds or three seconds pass, and
        /// returns either way, so a timeout shows up as the next Assert failing rather than as a
        /// hang.
        /// </summary>
        static void WaitFor(Func<bool> done)
        {
            DateTime end = DateTime.Now.AddSeconds(3);
            while (!done() && DateTime.Now < end)
            {
                Application.DoEvents();
                Thread.Sleep(5);
            }
        }

        [Fact]
        public void ToggledTwiceFromAStartAngleTheButtonRotatesBackToItsFirstState()
        {
            using (RotatingImageButton button = new RotatingImageButton { StartAngle = 90 })
            {
                button.ToggleState();
                WaitFor(() => button.State == SwitchState.State2);
                Assert.Equal(SwitchState.State2, button.State);
                button.ToggleState();
                WaitFor(() => button.State == SwitchState.State1);
                Assert.Equal(SwitchState.State1, button.State);
            }
        }
    }
}
