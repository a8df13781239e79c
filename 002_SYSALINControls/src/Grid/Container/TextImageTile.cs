/*
 * Paints a tile's main part or one of its extra parts as an optional image, a title near the
 * bottom and a plain or HTML description, over the background drawn by Tile. The buttons and
 * selection frame from Tile are drawn on top. While parts change, the outgoing part (lastPart) and
 * the incoming part (GetFirstPart) are drawn in the same pass, shifted vertically by yOffSet, so
 * one slides up out of view as the other rises from below. Every public property here reads and
 * writes MainPart only; the extra parts keep their own settings.
 */
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;
using System.Drawing.Design;

namespace SYSALIN.Controls.Grid.Container
{
    [ToolboxItem(true)]
    public class TextImageTile : Tile
    {
        /// <summary>
        /// Background first, then both parts, then buttons and selection, so the buttons and frame
        /// always sit above the content.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.DrawBackGround(e.Graphics);

            // lastPart stays null until the first part change or SetCurrentTilePart; falling back
            // to MainPart lets a tile without parts paint its main content.
            if (lastPart == null)
            {
                lastPart = MainPart;
            }
            try
            {
                // The outgoing part moves up by yOffSet. Example with Height 90 and offSet 1: at
                // yOffSet 0 the incoming part starts at 88, almost fully below the visible area;
                // when the scroll ends at yOffSet 89 the old part sits at -89 and the new one at
                // -1.
                DrawImageAndText(e, lastPart, -yOffSet);

                TilePart firstPart = GetFirstPart();

                if (firstPart != null)
                {
                    int yTop = ClientRectangle.Height - 2 * offSet - yOffSet;

                    DrawImageAndText(e, firstPart, yTop);
                }
            }
            catch
            {
                // If drawing throws, only the outgoing part is repainted, at its rest position
                // with no scroll offset.
                DrawImageAndText(e, lastPart, 0);
            }

            base.DrawButtons(e.Graphics);

            base.DrawSelection(e.Graphics);
        }
        
        /// <summary>
        /// Lays out one part with everything shifted down by yTop. The description area starts at
        /// the description margin and is narrowed by any image; the title is anchored to the
        /// bottom.
        /// </summary>
        private void DrawImageAndText(PaintEventArgs e, TilePart part, int yTop)
        {
            // The title line is measured up from the client bottom using MainPart's bottom margin,
            // whichever part is drawn. With FixedTitle it ignores yTop and stays put while the
            // content scrolls.
            int yTitle = ClientRectangle.Bottom - MainPart.MarginTitleLeftBottom.Y;

            if (!FixedTitle)
                yTitle += yTop;

            int xText = part.MarginDescriptionLeftTop.X;
            int yText = part.MarginDescriptionLeftTop.Y + yTop;
            // Example: Width 180, offSet 1 and description margin X 5 give xText 5 and textWidth
            // 173.
            int textWidth = Width - 2 * offSet - xText;
            int textHeight = Height - part.MarginDescriptionLeftTop.Y;

            if (part.Image != null)
            {
                // An empty ImageSize means the image is drawn at its own size.
                Size imageSize = part.ImageSize.IsEmpty ? part.Image.Size : part.ImageSize;

                int xImage = part.MarginImageLeftTop.X;
                int yImage = part.MarginImageLeftTop.Y + yTop;

                // A docked image ignores ImageSize and fills the tile inside the offSet border,
                // less twice the right-bottom margin on each axis: 180x90 with offSet 1 and margin
                // (4,4) gives 170x80.
                if (part.DockImage)
                {
                    xImage += offSet;
                    yImage += offSet;
                    imageSize.Width = Width - 2 * offSet - 2*part.MarginImageRightBottom.X;
                    imageSize.Height = Height - 2 * offSet -2*part.MarginImageRightBottom.Y;
                }

                e.Graphics.DrawImage(part.Image, xImage, yImage, imageSize.Width, imageSize.Height);

                // Text moves right past the image plus its left margin: a 32-pixel image with left
                // margin 4 shifts xText from 5 to 41 and cuts textWidth from 173 to 137.
                int imageWidth = imageSize.Width + part.MarginImageLeftTop.X;

                xText += imageWidth;
                textWidth -= imageWidth;
            }

            if (!string.IsNullOrEmpty(part.Title))
            {
                using (SolidBrush titleBrush = new SolidBrush(this.ForeColor))
                {
                    Size titleSize = TextRenderer.MeasureText(part.Title, part.FontTitle);

                    // The measured height is subtracted so the title's bottom edge, not its top,
                    // sits on the margin line.
                    yTitle -= titleSize.Height;

                    //DrawString - in this overload x,y coordinats are the top left corner.
                    e.Graphics.DrawString(part.Title, part.FontTitle, titleBrush, part.MarginTitleLeftBottom.X, yTitle);

                    // The description loses the title height plus twice the title's bottom margin,
                    // keeping it clear of the title.
                    textHeight -= titleSize.Height + 2 * part.MarginTitleLeftBottom.Y;
                }
            }

            if (!string.IsNullOrEmpty(part.Description))
            {
                // For plain text, the RectangleF overload of DrawString wraps the description
                // inside this rectangle.
                RectangleF descriptionBounds = new RectangleF(xText, yText, textWidth, textHeight);

                if (!part.IsHtmlDescription)
                {
                    using (SolidBrush descriptionBrush = new SolidBrush(this.ForeColor))
                    {
                        e.Graphics.DrawString(part.Description, part.FontText, descriptionBrush, descriptionBounds);
                    }
                }
                else
                {
                    // On every paint the HTML container is re-initialized, given the description
                    // rectangle, measured against this Graphics and then painted, in that order.
                    part.InitHtmlContainer(OffSet);

                    part.HtmlContainer.SetBounds(descriptionBounds);

                    part.HtmlContainer.MeasureBounds(e.Graphics);

                    part.HtmlContainer.Paint(e.Graphics);
                }
            }
        }

        /// <summary>
        /// The HTML container is created only when the flag turns on; this setter does not call
        /// Invalidate.
        /// </summary>
        public bool IsHtmlDescription
        {
            get
            {
                return MainPart.IsHtmlDescription;
            }
            set
            {
                if (MainPart.IsHtmlDescription != value)
                {
                    MainPart.IsHtmlDescription = value;

                    if (MainPart.IsHtmlDescription)
                    {
                        MainPart.InitHtmlContainer(OffSet);
                    }
                }
            }
        }

        public Point MarginImageLeftTop
        {
            get
            {
                return MainPart.MarginImageLeftTop;
            }
            set
            {
                if (MainPart.MarginImageLeftTop != value)
                {
                    MainPart.MarginImageLeftTop = value;
                    Invalidate();
                }
            }
        }

        public Point MarginImageRightBottom
        {
            get
            {
                return MainPart.MarginImageRightBottom;
            }
            set
            {
                if (MainPart.MarginImageRightBottom != value)
                {
                    MainPart.MarginImageRightBottom = value;
                    Invalidate();
                }
            }
        }

        public bool DockImage
        {
            get
            {
                return MainPart.DockImage;
            }
            set
            {
                if (MainPart.DockImage != value)
                {
                    MainPart.DockImage = value;
                    Invalidate();
                }
            }
        }

        public Point MarginTitleLeftBottom
        {
            get
            {
                return MainPart.MarginTitleLeftBottom;
            }
            set
            {
                if (MainPart.MarginTitleLeftBottom != value)
                {
                    MainPart.MarginTitleLeftBottom = value;
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Moving the description also rebuilds the HTML container when HTML is in use.
        /// </summary>
        public Point MarginDescriptionLeftTop
        {
            get
            {
                return MainPart.MarginDescriptionLeftTop;
            }
            set
            {
                if (MainPart.MarginDescriptionLeftTop != value)
                {
                    MainPart.MarginDescriptionLeftTop = value;

                    if (MainPart.IsHtmlDescription)
                    {
                        MainPart.InitHtmlContainer(OffSet);
                    }

                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Size.Empty makes the painter fall back to the image's native size.
        /// </summary>
        public Size ImageSize
        {
            get
            {
                return MainPart.ImageSize;
            }
            set
            {
                if (MainPart.ImageSize != value)
                {
                    MainPart.ImageSize = value;
                    Invalidate();
                }
            }
        }

        [DefaultValue(null)]
        public Image Image
        {
            get
            {
                return MainPart.Image;
            }
            set
            {
                if (MainPart.Image != value)
                {
                    MainPart.Image = value;
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// A changed description rebuilds the HTML container when HTML is on, before the repaint is
        /// requested.
        /// </summary>
        [Localizable(true)]
        [Editor("System.ComponentModel.Design.MultilineStringEditor, System.Design", typeof(UITypeEditor))]
        public string Description
        {
            get
            {
                return MainPart.Description;
            }
            set
            {
                if (MainPart.Description != value)
                {
                    MainPart.Description = value;

                    if (IsHtmlDescription)
                    {
                        MainPart.InitHtmlContainer(OffSet);
                    }

                    Invalidate();
                }
            }
        }

        public Font FontText
        {
            get
            {
                return MainPart.FontText;
            }
            set
            {
                if (MainPart.FontText != value)
                {
                    MainPart.FontText = value;
                    Invalidate();
                }
            }
        }

        public Font FontTitle
        {
            get
            {
                return MainPart.FontTitle;
            }
            set
            {
                if (MainPart.FontTitle != value)
                {
                    MainPart.FontTitle = value;
                    Invalidate();
                }
            }
        }
    }
}
