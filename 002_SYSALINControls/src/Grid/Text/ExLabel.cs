/*
 * Label that paints its text with a chosen rendering hint, anti-aliased by default.
 */
using Drawing = System.Drawing;
using Windows = System.Windows.Forms;

namespace SYSALIN.Controls.Grid.Text
{
    /// <summary>
    /// Summary description for ExLabel.
    /// </summary>
    public class ExLabel : System.Windows.Forms.Label
    {
        private Drawing.Text.TextRenderingHint renderingHint = Drawing.Text.TextRenderingHint.AntiAlias;

        protected override void OnPaint(Windows.PaintEventArgs e)
        {
            // The previous hint is restored after base painting, so the Graphics object keeps its
            // own setting for any drawing after the label.
            Drawing.Text.TextRenderingHint oldRenderingHint = e.Graphics.TextRenderingHint;
            e.Graphics.TextRenderingHint = RenderingHint;

            base.OnPaint (e);

            e.Graphics.TextRenderingHint = oldRenderingHint;
        }

        public ExLabel()
        {
        }

        public Drawing.Text.TextRenderingHint RenderingHint
        {
            get { return renderingHint; }
            set
            {
                // Repaints only when the hint actually changes.
                if(renderingHint != value)
                {
                    renderingHint = value;
                    this.Invalidate();
                }
            }
        }
    }
}
