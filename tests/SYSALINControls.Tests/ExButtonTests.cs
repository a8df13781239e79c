/*
 * Tests that clicking an ExButton that has a DialogResult sets the parent form's DialogResult, as
 * a standard Button does.
 */
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Buttons;
using Xunit;

namespace SYSALINControls.Tests
{
    public class ExButtonTests
    {
        [Fact]
        public void PerformClickSetsTheFormsDialogResult()
        {
            using (Form form = new Form())
            {
                ExButton button = new ExButton { DialogResult = DialogResult.OK };
                form.Controls.Add(button);
                button.PerformClick();
                Assert.Equal(DialogResult.OK, form.DialogResult);
            }
        }
    }
}
