using System.Drawing;

namespace SYSALIN.Controls.Grid.Forms
{
    /// <summary>
    /// One caption button of ExForm (close, minimise, maximise): where it sits and its mouse state.
    /// </summary>
    public class WindowButton
    {
        public Rectangle Bounds { get; set; }
        public bool Hovered { get; set; }
        public bool Pressed { get; set; }
    }
}
