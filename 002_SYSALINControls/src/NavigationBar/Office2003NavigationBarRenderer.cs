/*
 * Paints a navigation bar with vertical gradient fills: the top header, panel headers, panel
 * buttons (normal, hovered, selected), footer, splitter grip, expand and collapse buttons, and the
 * vertical caption strip shown when the bar is collapsed. Colors live in fields that the
 * ColorPreset setter fills for the Blue, Gray or Olive scheme before it refreshes every control in
 * RenderedControls. Each Draw method first calls the base implementation and then paints over it
 * with these colors and the Tahoma fonts.
 */
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using SYSALIN.Controls.Grid.Properties;
using SYSALIN.Controls.Common;

namespace SYSALIN.Controls.NavigationBar
{
    public class Office2003NavigationBarRenderer : NavigationBarRendererBase
    {
        /// <summary>
        /// Preset last assigned; the color fields can still be changed afterwards through the
        /// properties below.
        /// </summary>
        private ColorPresetType _colorPreset;
        /// <summary>
        /// The initial values match the Blue preset, which the constructor then applies again.
        /// </summary>
        Color _headerColorFrom = Color.FromArgb(86, 131, 211);
        Color _headerColorTo = Color.FromArgb(9, 55, 156);
        Color _headerTextColor = Color.White;

        Color _panelTextColor = Color.Black;
        Color _panelColorFrom = Color.FromArgb(201, 223, 251);
        Color _panelColorTo = Color.FromArgb(129, 168, 225);
        Color _panelOverColorFrom = Color.FromArgb(255, 250, 210);
        Color _panelOverColorTo = Color.FromArgb(250, 200, 106);
        Color _panelSelectedColorFrom = Color.FromArgb(250, 223, 137);
        Color _panelSelectedColorTo = Color.FromArgb(239, 156, 32);

        protected Font _fontHeader = new Font("Tahoma", 11, FontStyle.Bold, GraphicsUnit.Point);
        protected Font _fontPanel = new Font("Tahoma", 8.5f, FontStyle.Bold, GraphicsUnit.Point);

        public Office2003NavigationBarRenderer()
        {
            // Going through the property also sets the border and panel back colors inherited from
            // the base renderer, which these field initializers do not set.
            ColorPreset = ColorPresetType.Blue;
        }

        public ColorPresetType ColorPreset
        {
            get
            {
                return _colorPreset;
            }
            set
            {
                _colorPreset = value;

                // A value outside the three cases leaves every color as it was, but the controls
                // are still refreshed.
                switch (_colorPreset)
                {
                    case ColorPresetType.Blue:
                        _borderColor = Color.DarkBlue;

                        _headerColorFrom = Color.FromArgb(86, 131, 211);
                        _headerColorTo = Color.FromArgb(9, 55, 156);
                        _headerTextColor = Color.White;

                        _panelTextColor = Color.Black;
                        _panelColorFrom = Color.FromArgb(201, 223, 251);
                        _panelColorTo = Color.FromArgb(129, 168, 225);
                        _panelOverColorFrom = Color.FromArgb(255, 250, 210);
                        _panelOverColorTo = Color.FromArgb(250, 200, 106);
                        _panelSelectedColorFrom = Color.FromArgb(250, 223, 137);
                        _panelSelectedColorTo = Color.FromArgb(239, 156, 32);
                        _panelBackColor = Color.White;
                        break;

                    case ColorPresetType.Gray:
                        _borderColor = Color.FromArgb(126, 124, 148);

                        _headerColorFrom = Color.FromArgb(165, 165, 188);
                        _headerColorTo = Color.FromArgb(126, 126, 150);
                        _headerTextColor = Color.White;

                        _panelTextColor = Color.Black;
                        _panelColorFrom = Color.FromArgb(221, 221, 233);
                        _panelColorTo = Color.FromArgb(124, 124, 148);
                        _panelOverColorFrom = Color.FromArgb(255, 250, 210);
                        _panelOverColorTo = Color.FromArgb(250, 200, 106);
                        _panelSelectedColorFrom = Color.FromArgb(250, 223, 137);
                        _panelSelectedColorTo = Color.FromArgb(239, 156, 32);
                        _panelBackColor = Color.White;
                        break;

                    case ColorPresetType.Olive:
                        _borderColor = Color.FromArgb(96, 128, 88);

                        _headerColorFrom = Color.FromArgb(172, 188, 126);
                        _headerColorTo = Color.FromArgb(101, 131, 91);
                        _headerTextColor = Color.White;

                        _panelTextColor = Color.Black;
                        _panelColorFrom = Color.FromArgb(232, 239, 205);
                        _panelColorTo = Color.FromArgb(180, 194, 143);
                        _panelOverColorFrom = Color.FromArgb(255, 250, 210);
                        _panelOverColorTo = Color.FromArgb(250, 200, 106);
                        _panelSelectedColorFrom = Color.FromArgb(250, 223, 137);
                        _panelSelectedColorTo = Color.FromArgb(239, 156, 32);
                        _panelBackColor = Color.White;
                        break;
                }

                //Invalidate rendered controls
                if (this.RenderedControls != null)
                {
                    // Refresh makes each control that uses this renderer repaint right away with
                    // the new colors.
                    foreach (Control c in this.RenderedControls)
                    {
                        c.Refresh();
                    }
                }
            }
        }

        public override void DrawHeader(Graphics g, Rectangle r, string text, bool expanded)
        {
            // A LinearGradientBrush cannot be built on a rectangle with zero width or height, so
            // empty header areas are skipped.
            if ((r.Width <= 0) || (r.Height <= 0)) return;
            base.DrawHeader(g, r, text, expanded);
            using (LinearGradientBrush backBrush = new LinearGradientBrush(r, HeaderColorFrom, HeaderColorTo, LinearGradientMode.Vertical))
            {
                using (SolidBrush fontBrush = new SolidBrush(HeaderTextColor))
                {
                    g.FillRectangle(backBrush, r);

                    // The title is only drawn when the bar is expanded. It sits at a fixed 3,3 in
                    // g's coordinates, not relative to r.
                    if (expanded)
                        g.DrawString(text, _fontHeader, fontBrush, 3, 3);
                }
            }
        }

        /// <summary>
        /// Uses the same gradient, text color and font as the main header, but draws the text
        /// whether expanded or not and has no empty-rectangle guard.
        /// </summary>
        public override void DrawPanelHeader(Graphics g, Rectangle r, string text, Image image, bool expanded, bool mouseover)
        {
            base.DrawPanelHeader(g, r, text, image, expanded, mouseover);

            using (LinearGradientBrush backBrush = new LinearGradientBrush(r, HeaderColorFrom, HeaderColorTo, LinearGradientMode.Vertical))
            {
                using (SolidBrush fontBrush = new SolidBrush(HeaderTextColor))
                {
                    g.FillRectangle(backBrush, r);

                    g.DrawString(text, _fontHeader, fontBrush, 3, 3);
                }
            }
        }

        public override void DrawPanel(Graphics g, ExNavigationPanel panel, ExNavigationPanel hoveredPanel, ExNavigationPanel selectedPanel, bool expanded)
        {
            Color backColorFrom = PanelColorFrom;
            Color backColorTo = PanelColorTo;

            // A hovered panel gets the hover gradient and a selected one the selected gradient. A
            // panel that is both keeps the selected colors with their ends swapped, so its
            // gradient runs the other way.
            if (panel == hoveredPanel)
            {
                backColorFrom = PanelOverColorFrom;
                backColorTo = PanelOverColorTo;
            }
            else if ((panel != hoveredPanel) && (panel == selectedPanel))
            {
                backColorFrom = PanelSelectedColorFrom;
                backColorTo = PanelSelectedColorTo;
            }
            if ((panel == hoveredPanel) && (panel == selectedPanel))
            {
                backColorFrom = PanelSelectedColorTo;
                backColorTo = PanelSelectedColorFrom;
            }


            Rectangle borderRect;
            SolidBrush fontBrush = new SolidBrush(PanelTextColor);

            // In expanded mode, footer panels are shown as a small 16x16 icon at offset 3,6 inside
            // their item rectangle, with no text.
            if (expanded && panel.InFooter)
            {
                using (LinearGradientBrush backBrush = new LinearGradientBrush(panel.RectItem, backColorFrom, backColorTo, LinearGradientMode.Vertical))
                {
                    g.FillRectangle(backBrush, panel.RectItem);
                }
                Image image = panel.FooterImage;

                borderRect = new Rectangle(panel.RectItem.X + 3, panel.RectItem.Y + 6, 16, 16);
                if (image != null)
                    g.DrawImage(image, borderRect, 0, 0, 16, 16, GraphicsUnit.Pixel);
            }
            else
            {
                using (LinearGradientBrush backBrush = new LinearGradientBrush(panel.RectItem, backColorFrom, backColorTo, LinearGradientMode.Vertical))
                {
                    g.FillRectangle(backBrush, panel.RectItem);
                }
                // A one-pixel line in the border color across the top of each full-width panel
                // button separates it from the one above.
                g.DrawLine(new Pen(BorderColor), 1, panel.RectItem.Y, panel.RectItem.Width + 1, panel.RectItem.Y);
                Image image = panel.PanelImage;

                // The text starts 12 px from the left, or 35 px when a 24x24 image is drawn at x
                // 5. Both are absolute x positions, while y follows the panel's item rectangle.
                int textX = 12;
                if (image != null)
                {
                    textX = 35;

                    borderRect = new Rectangle(5, panel.RectItem.Y + 4, 24, 24);
                    g.DrawImage(image, borderRect, 0, 0, 24, 24, GraphicsUnit.Pixel);
                }

                g.DrawString(panel.Text, _fontPanel, fontBrush, textX, panel.RectItem.Y + 9);
            }
        }

        public override void DrawSplitter(Graphics g, Rectangle r, bool expanded)
        {
            // The grip area is 45 px wide and centred. For example, r.Width 200 gives an x of r.X
            // + 77.
            Rectangle rc = new Rectangle(r.X + (r.Width - 45) / 2, r.Y + 1, 45, r.Height);

            using (LinearGradientBrush backBrush = new LinearGradientBrush(r, HeaderColorFrom, HeaderColorTo, LinearGradientMode.Vertical))
            {
                g.FillRectangle(backBrush, r);
            }

            int x = rc.X;
            int y = rc.Y;

            if (expanded)
            {
                // Nine dots 5 px apart fill the 45 px grip. Each dot is a white 1x1 rectangle
                // offset by one pixel under a black one, and the grip only appears when expanded.
                for (int i = 0; i < 9; i++)
                {
                    g.DrawRectangle(new Pen(Color.White), x + 1 + i * 5, y + 1, 1, 1);
                    g.DrawRectangle(new Pen(Color.Black), x + i * 5, y, 1, 1);
                }
            }
        }

        public override void DrawFooter(Graphics g, Rectangle r)
        {
            // The footer uses the normal panel gradient plus the same top border line as the panel
            // buttons.
            using (LinearGradientBrush backBrush = new LinearGradientBrush(r, PanelColorFrom, PanelColorTo, LinearGradientMode.Vertical))
            {
                g.FillRectangle(backBrush, r);
                g.DrawLine(new Pen(BorderColor), 1, r.Y, r.Width + 1, r.Y);
            }
        }

        /// <summary>
        /// The color properties only store the value and do not refresh any control. Setting
        /// ColorPreset later overwrites them.
        /// </summary>
        public Color HeaderColorFrom
        {
            get { return _headerColorFrom; }
            set { _headerColorFrom = value; }
        }

        public Color HeaderColorTo
        {
            get { return _headerColorTo; }
            set { _headerColorTo = value; }
        }

        public Color HeaderTextColor
        {
            get { return _headerTextColor; }
            set { _headerTextColor = value; }
        }

        public Color PanelTextColor
        {
            get { return _panelTextColor; }
            set { _panelTextColor = value; }
        }

        public Color PanelColorFrom
        {
            get { return _panelColorFrom; }
            set { _panelColorFrom = value; }
        }

        public Color PanelColorTo
        {
            get { return _panelColorTo; }
            set { _panelColorTo = value; }
        }

        public Color PanelOverColorFrom
        {
            get { return _panelOverColorFrom; }
            set { _panelOverColorFrom = value; }
        }

        public Color PanelOverColorTo
        {
            get { return _panelOverColorTo; }
            set { _panelOverColorTo = value; }
        }

        public Color PanelSelectedColorFrom
        {
            get { return _panelSelectedColorFrom; }
            set { _panelSelectedColorFrom = value; }
        }

        public Color PanelSelectedColorTo
        {
            get { return _panelSelectedColorTo; }
            set { _panelSelectedColorTo = value; }
        }

        #region ExpansionButton

        public override void DrawExpansionIndicator(Graphics g, Rectangle headerBounds, bool expanded, Rectangle expansionBounds, bool mousehover)
        {
            base.DrawExpansionIndicator(g, headerBounds, expanded, expansionBounds, mousehover);

            // Picks one of four resource images from the hover and expanded states and scales it
            // to expansionBounds.
            if (mousehover)
            {
                if (expanded)
                {
                    g.DrawImage(Resources.NavBar_Collapse_Hover, expansionBounds);
                }
                else
                {
                    g.DrawImage(Resources.NavBar_Expand_Hover, expansionBounds);
                }
            }
            else
            {
                if (expanded)
                {
                    g.DrawImage(Resources.NavBar_Collapse_XP, expansionBounds);
                }
                else
                {
                    g.DrawImage(Resources.NavBar_Expand_XP, expansionBounds);
                }
            }
        }
        #endregion

        public override void DrawCollapsedArea(Graphics g, Rectangle r, ExNavigationPanel selectedPanel, bool mouseHover, bool mouseDown)
        {
            base.DrawCollapsedArea(g, r, selectedPanel, mouseHover, mouseDown);

            // Insets by 2 px on the left and top and by 3 px on the right and bottom, so the
            // border drawn around rc stays inside r.
            Rectangle rc = new Rectangle(r.X + 2, r.Y + 2, r.Width - 5, r.Height - 5);

            // On hover the border turns orange and the text black, and a press darkens the text
            // further. Without hover, the border and text both use the preset's border color on a
            // flat light fill.
            Color border = mouseHover ? Color.FromArgb(255, 189, 105) : _borderColor;
            Color textColor = mouseHover ? Color.Black : _borderColor;

            if (mouseHover)
            {
                if (mouseDown)
                {
                    textColor = Color.FromArgb(99, 33, 33);
                }

                using (LinearGradientBrush backBrush = new LinearGradientBrush(rc, Color.FromArgb(255, 244, 203), Color.FromArgb(255, 220, 119), LinearGradientMode.Vertical))
                {
                    g.FillRectangle(backBrush, rc);
                }
            }
            else
            {
                using (SolidBrush backBrush = new SolidBrush(Color.FromArgb(233, 233, 244)))
                {
                    g.FillRectangle(backBrush, rc);
                }
            }

            using (Pen borderPen = new Pen(border))
            {
                g.DrawRectangle(borderPen, rc);
            }

            using (SolidBrush textBrush = new SolidBrush(textColor))
            {
                // Bold 13 pt in the selected panel's font family. The caption is laid out
                // vertically and measured with r.Height as its width limit.
                Font textFont = new Font(selectedPanel.Font.FontFamily, 13, FontStyle.Bold);
                StringFormat format = new StringFormat();
                format.FormatFlags |= StringFormatFlags.DirectionVertical;

                SizeF size = g.MeasureString(selectedPanel.Text, textFont, r.Height, format);

                // Moving the origin and then rotating by 180 degrees makes the vertical text read
                // from bottom to top, roughly centred with a 24 px shift. For example, r.Height
                // 300 and a measured height of 100 move the origin down to 150 + 50 + 24 = 224.
                g.TranslateTransform(size.Width, r.Height / 2 + size.Height / 2 + 24);
                g.RotateTransform(180);
                // The caption is only drawn if it fits in the strip minus 24 px; a longer text is
                // left out rather than clipped.
                if (r.Height - 24 > size.Height)
                    g.DrawString(selectedPanel.Text, textFont, textBrush, -7, 0, format);

                // Afterwards g is left with the identity transform, so later painting with the
                // same Graphics is not rotated.
                g.ResetTransform();

            }
        }
    }
}
