/*
 * Paints an element's background in three layers: the style's background fill chosen by its visual
 * style, then each of the four border edges whose width is above zero, then an optional image
 * loaded from the element's Background path. BElement sits alongside it, a decorator element whose
 * Font getter always yields a bold font.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
    internal class Painter
    {
        public Painter()
        {
        }
        public static void PaintBackground(BaseElement element, Graphics g)
        {
            InnerRichLabel parent = (InnerRichLabel)element.HostControl;
            ELRichLabelElementStyle Style = element.GetStyle();
            Rectangle BoundsRectangle = element.ClientRectangle;
            // The fill is skipped when there is no style or its paint type is Nothing; borders are
            // still drawn whenever a style exists.
            if (Style != null && Style.BackgroundStyle.PaintType != PaintTypes.Nothing)
            {
                // Office2007 paints with the drop-down background item in the Normal state,
                // Office2003 uses its own scheme, and any other visual style falls back to the
                // plain Paint call.
                if (Style.VisualStyle == ControlVisualStyles.Office2007)
                {
                    Style.BackgroundStyle.PaintOffice2007Background(g, BoundsRectangle, Style.Office2007Scheme, Office2007BackgroundItem.ToolStripDropDownBackground, ControlStates.Normal);
                }
                else if (Style.VisualStyle == ControlVisualStyles.Office2003)
                {
                    Style.BackgroundStyle.PaintOffice2003(g, BoundsRectangle, Style.Office2003Scheme, ControlStates.Normal);
                }

                else
                    Style.BackgroundStyle.Paint(g, BoundsRectangle);
            }
            if (Style != null)
            {
                // Each edge is checked separately, so a style can show, for example, only a bottom
                // border; lines run along the rectangle's Left, Top, Right and Bottom coordinates.
                int eBorderWidth = Style.LeftBorder.BorderWidth;
                if (eBorderWidth > 0)
                {
                    DrawBorderLine(g, Style.LeftBorder, BoundsRectangle.Left, BoundsRectangle.Top, BoundsRectangle.Left, BoundsRectangle.Bottom);
                }
                eBorderWidth = Style.TopBorder.BorderWidth;
                if (eBorderWidth > 0)
                {
                    DrawBorderLine(g, Style.TopBorder, BoundsRectangle.Left, BoundsRectangle.Top, BoundsRectangle.Right, BoundsRectangle.Top);
                }
                eBorderWidth = Style.RightBorder.BorderWidth;
                if (eBorderWidth > 0)
                {
                    DrawBorderLine(g, Style.RightBorder, BoundsRectangle.Right, BoundsRectangle.Top, BoundsRectangle.Right, BoundsRectangle.Bottom);
                }
                eBorderWidth = Style.BottomBorder.BorderWidth;
                if (eBorderWidth > 0)
                {
                    DrawBorderLine(g, Style.BottomBorder, BoundsRectangle.Left, BoundsRectangle.Bottom, BoundsRectangle.Right, BoundsRectangle.Bottom);
                }
            }
            // No image is drawn when the path is null or empty.
            if (element.Background != null && element.Background.Length > 0)
            {
                try
                {
                    // Body elements move the image by their right-to-left offset so it follows the
                    // shifted content; borders above were already drawn at the unshifted position.
                    if (element is BodyElement)
                    {
                        BoundsRectangle.Offset(((BodyElement)element).PRightToLeftOffset, 0);
                    }
                    // The file is read on every paint and drawn at its own size from the top-left
                    // corner; any exception, such as a missing file, is caught so painting
                    // finishes without the image.
                    System.Drawing.Image Img = Image.FromFile(element.Background);
                    g.DrawImage(Img, BoundsRectangle.Left, BoundsRectangle.Top, Img.Width, Img.Height);
                    Img.Dispose();
                }
                catch (Exception)
                {
                }
            }
        }

        private static void DrawBorderLine(Graphics g, ElementBorderStyle border, int x1, int y1, int x2, int y2)
        {
            using (Pen P = new Pen(border.BorderColor, border.BorderWidth))
            {
                // Only Dot and Dash change the dash style; every other border type draws with the
                // pen's default solid line.
                switch (border.BorderType)
                {
                    case ElementBorderTypes.Dot : P.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot;break;
                    case ElementBorderTypes.Dash: P.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash;break;
                }
                g.DrawLine(P, x1, y1, x2, y2);
            }
        }
    }
    internal class BElement : DecoratorElement
    {
        public BElement()
            : base()
        {
        }
        public override System.Drawing.Font Font
        {
            get
            {
                Font f = base.Font;
                // When the inherited font is not bold, base.Font is replaced with a copy that
                // keeps its existing styles and adds Bold, so later reads find it bold and return
                // it unchanged.
                if (!f.Bold)
                {
                    base.Font = new Font(f, Utilities.GetFontStyle(f) | FontStyle.Bold);
                }
                return base.Font;
            }
            set
            {
                base.Font = value;
            }
        }
    }
}
