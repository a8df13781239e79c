/*
 * Paints a panel as a translucent rounded shape. The constructor switches the control to
 * double-buffered user painting and sets all four corners of the border description to round with
 * radius 25. Each paint builds a path from that description for the client area, fills it with a
 * diagonal gradient, outlines it and then fills a top strip in the border colour.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.Common.Design
{
    class KSimplePanel : Panel
    {

        BorderStyle MyBorderStyle = new BorderStyle();


        Office2007BlueColors MyOffice2007Colors = new Office2007BlueColors();

        // contructor
        public KSimplePanel()
        {
            // to this allow Transparency
            SetStyle(ControlStyles.ResizeRedraw, true);
            // UserPaint with AllPaintingInWmPaint sends all drawing through OnPaint with no
            // separate background erase, and ResizeRedraw repaints the rounded shape at every new
            // size.
            SetStyle(ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);

            // Add shapes must be avaliable at DESIGN MODE
            MyBorderStyle.BorderShape.BottomLeft = BorderShapes.Round;
            MyBorderStyle.BorderShape.BottomRight = BorderShapes.Round;
            MyBorderStyle.BorderShape.TopLeft = BorderShapes.Round;
            MyBorderStyle.BorderShape.TopRight = BorderShapes.Round;

            MyBorderStyle.EdgeRadius = 25;

            this.BackColor = Color.Transparent;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;

            GraphicsPath somePath = MyBorderStyle.GetGraphicsPath(ClientRectangle);

            // Both gradient ends use alpha 200 of 255, so the fill is partly see-through, and the
            // 45-degree angle runs the blend diagonally.
            LinearGradientBrush middleColor = new LinearGradientBrush(
                this.ClientRectangle,
                Color.FromArgb(200, MyOffice2007Colors.RibbonPanelHeaderGradientBegin),
                Color.FromArgb(200, MyOffice2007Colors.RibbonPanelHeaderGradientEnd),
                45F);

            Pen borderPen = new Pen(Color.FromArgb(200, MyOffice2007Colors.RibbonPanelBorderColor), 2);

            // to this to prevent ting (anti aliasing ting)
            e.Graphics.FillPath(middleColor, somePath);
            e.Graphics.DrawPath(borderPen, somePath);

            // clip the region that desired to clip and paint with gradient
            e.Graphics.SetClip(new Rectangle(ClientRectangle.X, ClientRectangle.Y, ClientRectangle.Width, ClientRectangle.Y + 25));
            e.Graphics.FillPath(borderPen.Brush, somePath);
            e.Graphics.ResetClip();

            // wind up all unused resources
            somePath.Dispose();
            middleColor.Dispose();
            borderPen.Dispose();

            e.Graphics.SmoothingMode = SmoothingMode.Default;
        }
    }
}
