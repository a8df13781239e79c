/*
 * A double-buffered, user-painted container that draws a caption string at CaptionLocation with
 * its own Font and ForeColor. Setting a different Caption measures the text height into offSetTop
 * and repaints. A font change measures it again. FitParentSize is only stored here.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;
using System.Drawing.Design;
using System.Security.Permissions;
using System.Windows.Forms.Design;

namespace SYSALIN.Controls.Grid.Container
{
    [Serializable()]
    [Designer(typeof(StackPanelItemDesigner))]
    public class StackPanelItem : ContainerControl
    {
        /// <summary>
        /// Pixel height of the caption as measured by TextRenderer for the current Font.
        /// </summary>
        int offSetTop;
        string caption;
        /// <summary>
        /// By default the caption is drawn at the left edge, 8 pixels from the top.
        /// </summary>
        Point captionLocation = new Point(0, 8);
        bool fitParentSize = false;
        public StackPanelItem()
        {
            // All painting in WM_PAINT plus double buffering draws each frame off-screen in one
            // pass; SupportsTransparentBackColor lets BackColor be transparent.
            this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            this.SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            this.SetStyle(ControlStyles.UserPaint, true);
            this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
        }

        public string Caption
        {
            get { return caption; }
            set
            {
                // Assigning the same caption again skips the measuring and the repaint.
                if (caption != value)
                {
                    caption = value;
                    MeasureCaption();
                    Invalidate();
                }
            }
        }

        void MeasureCaption()
        {
            Size csize = TextRenderer.MeasureText(Caption, Font);
            offSetTop = csize.Height;
        }

        public Point CaptionLocation
        {
            get { return captionLocation; }
            set
            {
                if (captionLocation != value)
                {
                    captionLocation = value;
                    Invalidate();
                }
            }
        }

        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);

            MeasureCaption();
        }

        /// <summary>
        /// Draws only the caption text; the background is left to the normal background painting.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            using (SolidBrush brush = new SolidBrush(ForeColor))
            {
                g.DrawString(Caption, Font, brush, CaptionLocation);
            }
        }

        /// <summary>
        /// Only stores the flag; nothing in this class reads it for layout.
        /// </summary>
        public bool FitParentSize
        {
            get { return fitParentSize; }
            set
            {
                if (fitParentSize != value)
                {
                    fitParentSize = value;
                }
            }
        }
    }
}
