/*
 * Checks click handling of the library's button controls on a shown form. The Input helper sends
 * left-button input, and Control.OnMouseUp is called by reflection to deliver a right-button
 * release.
 */
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;
using Draterio.Windows.Forms.v1.EntryLib;
using Xunit;

namespace EntryLib.Tests
{
    public class ButtonTests
    {
        [Fact]
        public void MouseClickInsideButtonAndRadioButtonWithNoCornerShapesCounts()
        {
            using (Form form = new Form())
            {
                ELButton button = new ELButton();
                ELRadioButton radio = new ELRadioButton();
                button.Size = radio.Size = new Size(100, 30);
                radio.Top = 40;
                // All four corner shapes are None, so the clickable area is the plain rectangle
                // and its centre point must count for both controls.
                button.BorderStyle.BorderShape = new BorderShape(BorderShapes.None, BorderShapes.None, BorderShapes.None, BorderShapes.None);
                radio.BorderStyle.BorderShape = new BorderShape(BorderShapes.None, BorderShapes.None, BorderShapes.None, BorderShapes.None);
                int clicks = 0;
                button.Click += delegate { clicks++; };
                radio.Click += delegate { clicks++; };
                form.Controls.Add(button);
                form.Controls.Add(radio);
                form.Show();
                form.Refresh();

                foreach (Control control in new Control[] { button, radio })
                {
                    Point inside = new Point(control.Width / 2, control.Height / 2);
                    Input.Move(control, inside);
                    Input.Click(control, inside);
                }
                Assert.Equal(2, clicks);
                // The click on the radio button must also check it, not only raise Click.
                Assert.True(radio.Checked);
            }
        }

        [Fact]
        public void RightButtonReleaseOnAButtonRaisesNoClickAndKeepsTheDialogOpen()
        {
            using (Form form = new Form())
            {
                ELButton button = new ELButton();
                button.Size = new Size(100, 30);
                button.DialogResult = DialogResult.OK;
                int clicks = 0;
                button.Click += delegate { clicks++; };
                form.Controls.Add(button);
                form.Show();
                form.Refresh();

                Point inside = new Point(button.Width / 2, button.Height / 2);
                Input.Move(button, inside);
                // OnMouseUp is protected, so reflection delivers a right-button release at the
                // centre without a matching press.
                typeof(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic | BindingFlags.Instance)
                    .Invoke(button, new object[] { new MouseEventArgs(MouseButtons.Right, 1, inside.X, inside.Y, 0) });
                Assert.Equal(0, clicks);
                // A right-button release must neither raise Click nor pass the button's
                // DialogResult of OK to the form.
                Assert.Equal(DialogResult.None, form.DialogResult);
            }
        }
    }
}
