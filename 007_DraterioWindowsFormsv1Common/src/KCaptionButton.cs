using System.Drawing;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// One caption button (close, maximize or minimize) that KFormManagerNativeWindow places,
    /// hit-tests and paints on the form's frame.
    /// </summary>
    internal class KCaptionButton
    {
        private Form MyForm;
        internal CaptionButtonTypes ButtonType;
        internal Point Location = Point.Empty;
        internal Size Size = Size.Empty;
        internal ControlStates State = ControlStates.Default;
        internal bool Visible = true;

        internal KCaptionButton(CaptionButtonTypes buttonType, Form form)
        {
            this.ButtonType = buttonType;
            this.MyForm = form;
        }

        /// <summary>
        /// Takes the size of a caption button from the system metrics of the form's border style:
        /// tool windows have the smaller tool window buttons.
        /// </summary>
        internal void CalculateButtonSize()
        {
            if (this.MyForm.FormBorderStyle == FormBorderStyle.FixedToolWindow || this.MyForm.FormBorderStyle == FormBorderStyle.SizableToolWindow)
                this.Size = SystemInformation.ToolWindowCaptionButtonSize;
            else
                this.Size = SystemInformation.CaptionButtonSize;
        }
    }
}
