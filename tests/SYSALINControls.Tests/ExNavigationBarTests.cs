/*
 * Tests ExNavigationBar selection when panels are removed and added: removing the only panel
 * clears the selection, and the next panel added becomes selected.
 */
using SYSALIN.Controls.NavigationBar;
using Xunit;

namespace SYSALINControls.Tests
{
    public class ExNavigationBarTests
    {
        [Fact]
        public void PanelAddedAfterTheLastWasRemovedIsSelected()
        {
            using (ExNavigationBar bar = new ExNavigationBar())
            {
                ExNavigationPanel mail = new ExNavigationPanel { Text = "Mail" };
                bar.AddPanel(mail);
                bar.RemovePanel(mail);
                // Removing the only panel leaves nothing selected.
                Assert.Null(bar.SelectedPanel);
                ExNavigationPanel calendar = new ExNavigationPanel { Text = "Calendar" };
                bar.AddPanel(calendar);
                Assert.Same(calendar, bar.SelectedPanel);
            }
        }
    }
}
