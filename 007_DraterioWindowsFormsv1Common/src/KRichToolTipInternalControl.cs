using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// The body of a shown rich tooltip: a borderless, double-buffered control that
    /// KDropDownContainer hosts and whose painting is done by its KRichToolTipItem.
    /// </summary>
    internal class KRichToolTipInternalControl : Control
    {
        internal GraphicsPath MyGraphicsPath;
        internal KRichToolTipItem ParentToolTipItem;

        public KRichToolTipInternalControl()
        {
            this.SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (this.ParentToolTipItem != null)
                this.ParentToolTipItem.OnPaint(e, this.ClientRectangle, this.MyGraphicsPath);
        }
    }
}
