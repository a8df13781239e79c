using System;
using System.Drawing;
using System.Windows.Forms.Design;

namespace SYSALIN.Controls.Grid.Text
{
    /// <summary>
    /// Describes one button that ButtonTextBox.AddButton attaches to the text box; the button keeps
    /// it in its Tag, and ButtonClicked hands it back.
    /// </summary>
    public class TextButtonDescriptor
    {
        private string name;

        public TextButtonDescriptor(string name)
        {
            this.name = name;
            CornerRadius = 2;
            ButtonSize = new Size(20, 20);
            ImageSize = new Size(16, 16);
        }

        public string Name
        {
            get { return name; }
        }

        public Image Image { get; set; }
        public int CornerRadius { get; set; }
        public Size ButtonSize { get; set; }
        public Size ImageSize { get; set; }
    }

    /// <summary>
    /// Data of ButtonTextBox.ButtonClicked: the descriptor of the clicked button.
    /// </summary>
    public class ButtonTextBoxEventArgs : EventArgs
    {
        public TextButtonDescriptor Descriptor { get; set; }
    }
}

namespace SYSALIN.Controls.Grid.Designers
{
    /// <summary>
    /// Designer named by ButtonTextBox's [Designer] attribute: the plain control designer.
    /// </summary>
    public class ButtonTextBoxControlDesigner : ControlDesigner
    {
    }
}
