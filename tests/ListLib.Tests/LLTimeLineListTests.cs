/*
 * Checks that LLTimeLineList items can go back into the list after Items.Clear, even when one of
 * them was selected at the time. Two items with start and end TimeSpans are added, selected in
 * turn and cleared. The selection must then be empty and both items must be accepted again.
 */
using System;
using Draterio.Windows.Forms.v1.ListLib;
using Xunit;

namespace ListLib.Tests
{
    public class LLTimeLineListTests
    {
        [Fact]
        public void TimeLineItemsClearedCanBeAddedAgain()
        {
            using (LLTimeLineList timeLine = new LLTimeLineList())
            {
                LLTimeLineListItem build = new LLTimeLineListItem("Build", TimeSpan.FromMinutes(2), TimeSpan.FromMinutes(20));
                LLTimeLineListItem test = new LLTimeLineListItem("Test", TimeSpan.FromMinutes(20), TimeSpan.FromMinutes(35));
                timeLine.Items.Add(build);
                timeLine.Items.Add(test);
                // As a click on one item and then on another leaves them.
                build.Selected = true;
                timeLine.SelectedItems.Clear();
                test.Selected = true;
                // The "Test" item is still selected when Items.Clear runs, and clearing the items
                // must also empty SelectedItems.
                timeLine.Items.Clear();
                Assert.Equal(0, timeLine.SelectedItems.Count);

                timeLine.Items.Add(build);
                timeLine.Items.Add(test);
                // Adding both items again gives a count of two.
                Assert.Equal(2, timeLine.Items.Count);
            }
        }
    }
}
