/*
 * Checks that PerformClick on a ReflectedImageButton placed on a form raises Click exactly once
 * and copies the button's DialogResult, here Cancel, onto the containing form's DialogResult.
 */
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Buttons;
using Xunit;

namespace SYSALINControls.Tests
{
    public class ReflectedImageButtonTests
    {
        [Fact]
        public void PerformClickRaisesClickAndSetsTheFormsDialogResult()
        {
            using (Form form = new Form())
            {
                ReflectedImageButton button = new ReflectedImageButton { DialogResult = DialogResult.Cancel };
                form.Controls.Add(button);
                int clicks = 0;
                button.Click += delegate { clicks++; };
                button.PerformClick();
                Assert.Equal(1, clicks);
                Assert.Equal(DialogResult.Cancel, form.DialogResult);
            }
        }
    }
}
