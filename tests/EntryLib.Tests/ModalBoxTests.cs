using System.Drawing;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.EntryLib;
using Xunit;

namespace EntryLib.Tests
{
    public class ModalBoxTests
    {
        // A form hosted as the programs host their dialogs (TopLevel off, CenterScreen from its
        // designer) sits in the middle of the main window's client area, wherever the window is.
        [Fact]
        public void HostedFormIsCentredInTheMainWindowsClientArea()
        {
            using (Form main = new Form { StartPosition = FormStartPosition.Manual, Bounds = new Rectangle(400, 300, 700, 500) })
            using (Form hosted = new Form { TopLevel = false, StartPosition = FormStartPosition.CenterScreen, Size = new Size(300, 200) })
            {
                main.Show();
                new ELModalBox().Show(main, hosted);
                Application.DoEvents();
                Rectangle shown = main.RectangleToClient(hosted.Parent.RectangleToScreen(hosted.Bounds));
                Assert.True(main.ClientRectangle.Contains(shown), shown + " is outside " + main.ClientRectangle);
                Assert.InRange(shown.X + shown.Width / 2 - main.ClientSize.Width / 2, -1, 1);
                Assert.InRange(shown.Y + shown.Height / 2 - main.ClientSize.Height / 2, -1, 1);
            }
        }
    }
}
