/*
 * Draws the parts of an ExSlider (background, track line, tick marks and thumb) and picks the
 * thumb image for the slider's tick style, orientation and state: normal, hover or pressed. Init
 * stores the slider and calls CreateFlippedImages, which fills six lists with rotated copies of
 * the six base images. The GetThumbImage methods index into those lists, so they need Init or
 * CreateFlippedImages to have run first; on empty lists they throw ArgumentOutOfRangeException.
 * Subclasses can replace the protected base images and rebuild the lists, and can override the
 * virtual colors and drawing methods.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Properties;

namespace SYSALIN.Controls.Grid.Slider
{
    public class SliderRendererBase
    {
        #region Fields

        private ExSlider slider;

        /// <summary>
        /// Base thumb images loaded from the resources when the renderer is constructed; they are
        /// the sources of every rotated copy.
        /// </summary>
        protected Image thumbImageBoth = Resources.ThumbOffice2007Both;
        protected Image thumbImageBothHover = Resources.ThumbOffice2007BothHover;
        protected Image thumbImageBothPressed = Resources.ThumbOffice2007BothPressed;
        protected Image thumbImageTopLeft = Resources.ThumbOffice2007Top;
        protected Image thumbImageTopLeftHover = Resources.ThumbOffice2007TopHover;
        protected Image thumbImageTopLeftPressed = Resources.ThumbOffice2007TopPressed;

        /// <summary>
        /// Each single-side list holds four entries: [0] the image as loaded, then [1] rotated 90°,
        /// [2] 180° and [3] 270° clockwise.
        /// </summary>
        private List<Image> pressedImages = new List<Image>();
        private List<Image> hoverImages = new List<Image>();
        private List<Image> defaultImages = new List<Image>();

        /// <summary>
        /// The both-sides lists hold two entries: [0] the image as loaded, for horizontal sliders,
        /// and [1] rotated 90°, for vertical ones.
        /// </summary>
        private List<Image> pressedImagesBoth = new List<Image>();
        private List<Image> hoverImagesBoth = new List<Image>();
        private List<Image> defaultImagesBoth = new List<Image>();

        private Color tickLineColor = Color.FromArgb(122, 122, 122);
        private Color sliderLineColor = Color.FromArgb(122, 122, 122);

        #endregion

        #region Initialization
        /// <summary>
        /// Init
        /// </summary>
        public virtual void Init(ExSlider slider)
        {
            this.slider = slider;
            CreateFlippedImages();
        }

        /// <summary>
        /// Gets the rotated image
        /// </summary>
        /// <param name="sourceImg">Image.</param>
        /// <param name="rotType">RotateFlipType.</param>
        /// <returns>Image</returns>
        private Image GetRotatedImage(Image sourceImg, RotateFlipType rotType)
        {
            // Rotates a clone, because RotateFlip changes the image in place and would otherwise
            // alter the shared source image.
            Image img = sourceImg.Clone() as Image;
            img.RotateFlip(rotType);
            return img;
        }

        /// <summary>
        /// Gets the thumb image depending on the ExSlider.Orientation and ExSlider.TickStyle.
        /// </summary>
        /// <param name="slider">ExSlider.</param>
        /// <returns>Image.</returns>
        public Image GetThumbImage(ExSlider slider)
        {
            // Mapping: Both uses [0] when horizontal and [1] when vertical; TopLeft uses [0] and
            // [3]; any other tick style, None included, takes the BottomRight branch with [2]
            // (180°) and [1] (90°).
            if (slider.TickStyle == System.Windows.Forms.TickStyle.Both)
            {
                if (slider.Orientation == System.Windows.Forms.Orientation.Horizontal)
                {
                    return defaultImagesBoth[0];
                }
                else
                {
                    return defaultImagesBoth[1];
                }
            }
            else if (slider.TickStyle == System.Windows.Forms.TickStyle.TopLeft)
            {
                if (slider.Orientation == System.Windows.Forms.Orientation.Horizontal)
                {
                    return defaultImages[0];
                }
                else
                {
                    return defaultImages[3];
                }
            }
            else //TickStyle.BottomRight
            {
                if (slider.Orientation == System.Windows.Forms.Orientation.Horizontal)
                {
                    return defaultImages[2];
                }
                else
                {
                    return defaultImages[1];
                }
            }
        }

        public Image GetThumbImageHover(ExSlider slider)
        {
            if (slider.TickStyle == System.Windows.Forms.TickStyle.Both)
            {
                // Picks hover images with the same index mapping as GetThumbImage.
                if (slider.Orientation == System.Windows.Forms.Orientation.Horizontal && slider.TickStyle == System.Windows.Forms.TickStyle.Both)
                {
                    return hoverImagesBoth[0];
                }
                else
                {
                    return hoverImagesBoth[1];
                }
            }
            else if (slider.TickStyle == System.Windows.Forms.TickStyle.TopLeft)
            {
                if (slider.Orientation == System.Windows.Forms.Orientation.Horizontal)
                {
                    return hoverImages[0];
                }
                else
                    
                {
                    return hoverImages[3];
                }
            }
            else//TickStyle.BottomRight
            {
                {
                    if (slider.Orientation == System.Windows.Forms.Orientation.Horizontal)
                    {
                        return hoverImages[2];
                    }
                    else 
                    {
                        return hoverImages[1];
                    }
                }
            }
        }

        public Image GetThumbImagePressed(ExSlider slider)
        {
            if (slider.TickStyle == System.Windows.Forms.TickStyle.Both)
            {
                // Picks pressed images with the same index mapping as GetThumbImage.
                if (slider.Orientation == System.Windows.Forms.Orientation.Horizontal && slider.TickStyle == System.Windows.Forms.TickStyle.Both)
                {
                    return pressedImagesBoth[0];
                }
                else
                {
                    return pressedImagesBoth[1];
                }
            }
            else if (slider.TickStyle == System.Windows.Forms.TickStyle.TopLeft)

            {
                if (slider.Orientation == System.Windows.Forms.Orientation.Horizontal)
                {
                    return pressedImages[0];
                }
                else
                {
                    return pressedImages[3];
                }
            }
            else//TickStyle.BottomRight
            {
                if (slider.Orientation == System.Windows.Forms.Orientation.Horizontal)
                {
                    return pressedImages[2];
                }
                else
                {
                    return pressedImages[1];
                }
            }
        }

        public void CreateFlippedImages()
        {
            // Clears the lists first so that repeated calls, such as after a subclass swaps the
            // base images, leave exactly four or two entries in each list.
            defaultImages.Clear();
            pressedImages.Clear();
            hoverImages.Clear();

            defaultImagesBoth.Clear();
            pressedImagesBoth.Clear();
            hoverImagesBoth.Clear();

            defaultImagesBoth.Add(thumbImageBoth);
            defaultImagesBoth.Add(GetRotatedImage(thumbImageBoth, RotateFlipType.Rotate90FlipNone));
            pressedImagesBoth.Add(thumbImageBothPressed);
            pressedImagesBoth.Add(GetRotatedImage(thumbImageBothPressed, RotateFlipType.Rotate90FlipNone));
            hoverImagesBoth.Add(thumbImageBothHover);
            hoverImagesBoth.Add(GetRotatedImage(thumbImageBothHover, RotateFlipType.Rotate90FlipNone));

            defaultImages.Add(thumbImageTopLeft);
            defaultImages.Add(GetRotatedImage(thumbImageTopLeft, RotateFlipType.Rotate90FlipNone));
            defaultImages.Add(GetRotatedImage(thumbImageTopLeft, RotateFlipType.Rotate180FlipNone));
            defaultImages.Add(GetRotatedImage(thumbImageTopLeft, RotateFlipType.Rotate270FlipNone));
            pressedImages.Add(thumbImageTopLeftPressed);
            pressedImages.Add(GetRotatedImage(thumbImageTopLeftPressed, RotateFlipType.Rotate90FlipNone));
            pressedImages.Add(GetRotatedImage(thumbImageTopLeftPressed, RotateFlipType.Rotate180FlipNone));
            pressedImages.Add(GetRotatedImage(thumbImageTopLeftPressed, RotateFlipType.Rotate270FlipNone));
            hoverImages.Add(thumbImageTopLeftHover);
            hoverImages.Add(GetRotatedImage(thumbImageTopLeftHover, RotateFlipType.Rotate90FlipNone));
            hoverImages.Add(GetRotatedImage(thumbImageTopLeftHover, RotateFlipType.Rotate180FlipNone));
            hoverImages.Add(GetRotatedImage(thumbImageTopLeftHover, RotateFlipType.Rotate270FlipNone));
        }

        #endregion

        #region Methods & Properties

        public virtual Color TickLineColor
        {    
            get{ return tickLineColor; } 
            set { tickLineColor = value; }
        }

        public virtual Color SliderLineColor { 
            get { return sliderLineColor; }
            set { sliderLineColor = value; }
        }

        /// <summary>
        /// Draws the thumb.
        /// </summary>
        /// <param name="g">The Graphics class.</param>
        /// <param name="bounds">The bounds.</param>
        /// <param name="thumbImage">The thumb image.</param>
        public virtual void DrawThumb(Graphics g, Rectangle bounds, Image thumbImage)
        {
            // Draws at the top-left corner of bounds at the image's own size; the width and height
            // of bounds are not used.
            g.DrawImage(thumbImage, bounds.X, bounds.Y, thumbImage.Width, thumbImage.Height);

        }

        /// <summary>
        /// Draws the slider.
        /// </summary>
        /// <param name="g">The Graphics class.</param>
        /// <param name="bounds">The bounds.</param>
        /// <param name="orientation">The orientation.</param>
        /// <param name="tickStyle">The tick style.</param>
        public virtual void DrawSlider(Graphics g, Rectangle bounds, Orientation orientation, TickStyle tickStyle)
        {
            // Reads through the property so that an override of SliderLineColor takes effect.
            Color sliderLineColor = this.SliderLineColor;
            Color whiteLineColor = Color.White;

            Pen penlineColor = new Pen(sliderLineColor);
            Pen penwhiteColor = new Pen(whiteLineColor);

            if (orientation == Orientation.Horizontal)
            {
                // Two one-pixel lines, dark above white, form the groove. For bounds (5, 10, 100,
                // 20), centerY is 20, the dark line is at y 19 and the white at y 20, both running
                // from x 5 to x 99, because the end uses Width - 1 and not Right.
                int centerX = bounds.X;
                int centerY = bounds.Y + bounds.Height / 2;
                g.DrawLine(penlineColor, centerX, centerY - 1, bounds.Width - 1, centerY - 1);
                g.DrawLine(penwhiteColor, centerX, centerY, bounds.Width - 1, centerY);
            }
            else
            {
                // For bounds (0, 0, 21, 100), centerX is 0 + 10 - 1 = 9, so the dark line is at x
                // 8 and the white at x 9, spanning Top to Bottom.
                int centerX = bounds.X + bounds.Width / 2 - 1;
                g.DrawLine(penlineColor, centerX - 1, bounds.Top, centerX - 1, bounds.Bottom);
                g.DrawLine(penwhiteColor, centerX, bounds.Top, centerX, bounds.Bottom);
            }

            penlineColor.Dispose();
            penwhiteColor.Dispose();
        }

        protected virtual void DrawTickHorizontal(Graphics g, int x, Rectangle bounds, Pen pen)
        {
            // A short vertical mark running from 11 to 7 pixels above the bottom of the given tick
            // bounds, at x pixels from their left edge.
            g.DrawLine(pen, bounds.Left + x, bounds.Bottom - 11, bounds.Left + x, bounds.Bottom - 7);
        }

        protected virtual void DrawTickVertical(Graphics g, int y, Rectangle bounds, Pen pen)
        {
            // A short horizontal mark from 3 to 7 pixels right of the tick bounds' left edge, at y
            // pixels below their top.
            g.DrawLine(pen, bounds.Left + 3, bounds.Top + y, bounds.Left + 7, bounds.Top + y);
        }


        /// <summary>
        /// Draws the TickMarks.
        /// </summary>
        /// <param name="g">The Graphics class.</param>
        /// <param name="bounds">The Bounds.</param>
        /// <param name="slider">The slider.</param>
        /// <param name="tickBoundsTopLeft">The top left tick bounds.</param>
        /// <param name="tickBoundsBottomRight">The bottom right tick bounds.</param>
        public virtual void DrawTicks(Graphics g, Rectangle bounds, ExSlider slider, Rectangle tickBoundsTopLeft, Rectangle tickBoundsBottomRight)
        {
            // Integer division, so a TickFrequency of 0 throws DivideByZeroException here; a
            // result below 1 is raised to 1 so that the step divisions below stay valid.
            int intervals = (slider.Maximum - slider.Minimum) / slider.TickFrequency;
            if (intervals < 1)
                intervals = 1;
            int step = 0;
            Pen p = new Pen(this.TickLineColor);

            if (slider.Orientation == Orientation.Horizontal)
            {
                int tickX = 0;
                if (slider.TickStyle == System.Windows.Forms.TickStyle.Both || slider.TickStyle == System.Windows.Forms.TickStyle.TopLeft)
                {
                    // Example: Minimum 0, Maximum 100 and TickFrequency 10 give 10 intervals. A
                    // width of 200 gives step 20 and ticks at 0, 20, … 200, eleven in all. A width
                    // of 195 gives step 19 and the last tick lands at 190. Math.Max keeps the step
                    // at least 1 so the loop ends even when the bounds are narrower than the
                    // number of intervals.
                    step = Math.Max(1, tickBoundsTopLeft.Width / intervals);
                    while (tickX <= tickBoundsTopLeft.Width)
                    {
                        this.DrawTickHorizontal(g, tickX, tickBoundsTopLeft, p);
                        tickX += step;
                    }
                }

                if (slider.TickStyle == System.Windows.Forms.TickStyle.Both || slider.TickStyle == System.Windows.Forms.TickStyle.BottomRight)
                {
                    step = Math.Max(1, tickBoundsBottomRight.Width / intervals);
                    tickX = 0;
                    while (tickX <= tickBoundsBottomRight.Width)
                    {
                        this.DrawTickHorizontal(g, tickX, tickBoundsBottomRight, p);
                        tickX += step;
                    }
                }
            }
            else //orientation == Orientation.Vertical
            {
                int tickY = 0;

                // Vertical sliders draw the bottom-right ticks first; the two passes are
                // independent, and tickY is reset before the second pass.
                if (slider.TickStyle == System.Windows.Forms.TickStyle.Both || slider.TickStyle == System.Windows.Forms.TickStyle.BottomRight)
                {
                    step = Math.Max(1, tickBoundsBottomRight.Height / intervals);
                    while (tickY <= tickBoundsBottomRight.Height)
                    {
                        this.DrawTickVertical(g, tickY, tickBoundsBottomRight, p);
                        tickY += step;
                    }
                }
                if (slider.TickStyle == System.Windows.Forms.TickStyle.Both || slider.TickStyle == System.Windows.Forms.TickStyle.TopLeft)
                {
                    tickY = 0;
                    step = Math.Max(1, tickBoundsTopLeft.Height / intervals);
                    while (tickY <= tickBoundsTopLeft.Height)
                    {
                        this.DrawTickVertical(g, tickY, tickBoundsTopLeft, p);
                        tickY += step;
                    }
                }
            }

            // The pen is disposed explicitly at the end, so an exception while drawing would skip
            // this call.
            p.Dispose();
        }

        /// <summary>
        /// Fills the whole bounds with backColor; the brush is released by the using block.
        /// </summary>
        public virtual void DrawBackground(Color backColor, Graphics g, Rectangle bounds)
        {
            using (SolidBrush brush = new SolidBrush(backColor))
            {
                g.FillRectangle(brush, bounds);
            }
        }

        #endregion
    }


}
