/*
 * A star-rating control that lays out StarCount images in a row or a column and draws them as
 * rated or unrated. CalculateStarBounds rebuilds starBounds and resizes the control to fit the
 * stars. It runs from the constructor, OnResize and the setters for orientation, count, style and
 * images. Mouse moves store the star under the pointer in hoverredStar, which takes precedence
 * over selectedStar in DrawStars; leaving the control resets it to -1. Releasing the mouse sets
 * SelectedStarIndex, which clamps the value and raises StarSelected when it changes.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Util;

namespace SYSALIN.Controls.Grid.Slider
{
    [Designer(typeof(RatingControlDesigner))]
    [ToolboxItem(true)]
    public class RatingControl : Control
    {

        /// <summary>
        /// Constructor
        /// </summary>
        public RatingControl()
        {
            LicenseCheck.Check();

            InitializeComponent();

            // These styles give double-buffered painting done entirely in OnPaint, with a repaint
            // on every resize.
            this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            this.SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            this.SetStyle(ControlStyles.ResizeRedraw, true);
            this.SetStyle(ControlStyles.Selectable, true);
            // SupportsTransparentBackColor must be set before BackColor is made Transparent below;
            // without it, WinForms rejects a transparent back color with an exception.
            this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            this.SetStyle(ControlStyles.UserPaint, true);

            BackColor = Color.Transparent;

            // Builds the initial star layout so that starBounds is filled before the first paint.
            // This also resizes the control.
            CalculateStarBounds();
        }

        /// <summary>
        /// Initialiyes components
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // RatingControl
            // 
            this.Name = "RatingControl";
            this.Size = new System.Drawing.Size(100, 25);
            this.ResumeLayout(false);

        }

        /// <summary>
        /// Gets default size of controle.
        /// </summary>
        protected override Size DefaultSize
        {
            // The default size matches InitializeComponent, but CalculateStarBounds replaces it
            // with the size of the star layout.
            get { return new Size(100, 25); }
        }
        
        /// <summary>
        /// Event on mouse enter
        /// </summary>
        /// <param name="e"></param>
        protected override void OnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);

            Invalidate();
        }

        /// <summary>
        /// Event on mouse leave
        /// </summary>
        /// <param name="e"></param>
        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);

            // -1 means nothing is hovered, so DrawStars falls back to showing the selection.
            hoverredStar = -1;

            Invalidate();
        }

        /// <summary>
        /// Event on mouse move
        /// </summary>
        /// <param name="e"></param>
        protected override void OnMouseMove(MouseEventArgs e)
        {
            // The hover index is updated before the repaint. It becomes -1 when no star rectangle
            // contains the pointer.
            hoverredStar = FindStarIndex(e.Location);

            base.OnMouseMove(e);
            
            Invalidate();
        }

        /// <summary>
        /// Event on mouse up
        /// </summary>
        /// <param name="e"></param>
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);

            // In horizontal layout, releasing the mouse outside every star yields -1 and clears
            // the selection.
            SelectedStarIndex = FindStarIndex(e.Location);

            Invalidate();
        }

        /// <summary>
        /// Finds star index based on location.
        /// </summary>
        /// <param name="point">Location point.</param>
        /// <returns>Star index.</returns>
        private int FindStarIndex(Point point)
        {
            // Horizontal layout returns the list position directly. Vertical layout counts from
            // the bottom, so with 5 stars the top rectangle (position 0) returns 4.
            int index = 0;

            foreach (Rectangle rect in starBounds)
            {
                if (rect.Contains(point))
                    return Orientation == Orientation.Horizontal ? index : StarCount - index - 1;

                ++index;
            }

            // After a miss, index equals starBounds.Count; this vertical fallback applies only
            // when that count is below StarCount.
            if (Orientation == Orientation.Vertical && index < StarCount)
                return StarCount - index;

            return -1;
        }
        
        /// <summary>
        /// Event on resize.
        /// </summary>
        /// <param name="e"></param>
        protected override void OnResize(EventArgs e)
        {
            // The layout is recalculated first. Because it sets Bounds, a size applied from
            // outside is replaced by the size of the star layout.
            CalculateStarBounds();

            base.OnResize(e);
        }

        /// <summary>
        /// Event on paint
        /// </summary>
        /// <param name="e"></param>
        protected override void OnPaint(PaintEventArgs e)
        {            
            DrawStars(e.Graphics);
        }

        /// <summary>
        /// Draws star
        /// </summary>
        /// <param name="g"></param>
        protected virtual void DrawStars(Graphics g)
        {
            int index = 0;
            // Shows the hovered index if there is one, otherwise the selection. In horizontal
            // layout with hover 2, stars 0 to 2 use ratedHoverImage and stars 3 and 4 use
            // unratedImage; a value of -1 leaves every star unrated.
            int rated = hoverredStar;

            if (hoverredStar == -1)
                rated = selectedStar;
                       
            if (orientation == Orientation.Horizontal)
            {
                foreach (Rectangle rect in starBounds)
                {
                    if (index <= rated)
                        g.DrawImage(hoverredStar == -1 ? ratedImage : ratedHoverImage, rect);
                    else
                        g.DrawImage(unratedImage, rect);

                    ++index;
                }
            }
            else
            {
                // Converts the star number back to a list position, and every position at or after
                // it is drawn as rated. With 5 stars, selection 1 and no hover, rated is 3, so the
                // bottom two rectangles are rated; selection -1 gives 5, so none are.
                rated = StarCount - hoverredStar - 1;

                if (hoverredStar == -1)
                    rated = StarCount - selectedStar - 1;

                for (int i = starBounds.Count - 1; i >= 0; i--)
                {
                    Rectangle rect = starBounds[i];

                    // rated becomes -1 when the index equals StarCount, a value SelectedStarIndex
                    // allows. This guard then draws every star unrated.
                    if (i >= rated && rated != -1)
                        g.DrawImage(hoverredStar == -1 ? ratedImage : ratedHoverImage, rect);
                    else
                        g.DrawImage(unratedImage, rect);
                }
            }
        }

        /// <summary>
        /// Calculates bounds of stars and controle bounds, also.
        /// </summary>
        private void CalculateStarBounds()
        {
            // The list is cleared so that rectangles from a previous layout do not remain.
            starBounds.Clear();

            // Every slot takes the size of unratedImage. The rated and hover images are scaled
            // into these same rectangles by DrawImage.
            int width = unratedImage.Width, height = unratedImage.Height;
            int left = Padding.Left + offSet, top = Padding.Top + offSet;

            if (orientation == Orientation.Horizontal)
            {
                // For a 16x16 image, zero Padding, offSet 3 and 5 stars, the stars start at x 3,
                // 19, 35, 51 and 67. The control becomes 83 wide and 19 high.
                int controlWidth = Padding.Left + Padding.Right + offSet;

                for (int i = 0; i < StarCount; ++i)
                {
                    Rectangle rect = new Rectangle(left + i * width, top, width, height);
                    starBounds.Add(rect);
                    controlWidth += rect.Width;
                }

                // The location is kept and only the size is replaced.
                this.Bounds = new Rectangle(this.Bounds.X, this.Bounds.Y, controlWidth, offSet + Padding.Top + height + Padding.Bottom);
            }
            else
            {
                // The vertical layout mirrors the horizontal one, stacking the stars downward and
                // adding their heights.
                int controlHeight = Padding.Top + Padding.Bottom + offSet;

                for (int i = 0; i < StarCount; ++i)
                {
                    Rectangle rect = new Rectangle(left, top + i * height, width, height);
                    starBounds.Add(rect);
                    controlHeight += rect.Height;
                }

                this.Bounds = new Rectangle(this.Bounds.X, this.Bounds.Y, offSet + Padding.Left + width + Padding.Right, controlHeight);
            }
        }

        /// <summary>
        /// Gets or sets orientation of controle.
        /// </summary>
        public Orientation Orientation
        {
            get
            {
                return orientation;
            }

            set
            {
                // Layout and repaint happen only when the value actually changes.
                if (orientation != value)
                {
                    orientation = value;

                    CalculateStarBounds();

                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Gets or sets star count.
        /// </summary>
        [DefaultValue(5)]
        public int StarCount
        {
            get
            {
                return starCount;
            }

            set
            {
                if (starCount != value)
                {
                    // StarCount is not range-checked. A value of 0 or less leaves starBounds empty
                    // and sizes the control to the padding and offSet alone.
                    starCount = value;

                    CalculateStarBounds();

                    Invalidate();
                }
            }
        }
        
        /// <summary>
        /// Gets or sets style of controle.
        /// </summary>
        [DefaultValue(StarStyle.Small)]
        public StarStyle Style
        {
            get
            {
                return style;
            }

            set
            {
                if (style != value)
                {
                    style = value;

                    // Swaps all three images from the embedded resources. Only Big and Small are
                    // handled; for any other value the current images stay.
                    switch (style)
                    {
                        case StarStyle.Big:
                            {
                                ratedImage = global::SYSALIN.Controls.Grid.Properties.Resources.Star;
                                unratedImage = global::SYSALIN.Controls.Grid.Properties.Resources.Star_Grey;
                                ratedHoverImage = global::SYSALIN.Controls.Grid.Properties.Resources.Star_Hover;
                            }
                            break;
                        case StarStyle.Small:
                            {
                                ratedImage = global::SYSALIN.Controls.Grid.Properties.Resources.Star_Small;
                                unratedImage = global::SYSALIN.Controls.Grid.Properties.Resources.Star_Small_Grey;
                                ratedHoverImage = global::SYSALIN.Controls.Grid.Properties.Resources.Star_Small_Hover;
                            }
                            break;
                    }

                    CalculateStarBounds();

                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Gets or sets image for star when star is selected.
        /// </summary>
        public Image RatedImage
        {
            get
            {
                return ratedImage;
            }

            set
            {
                // The image setters relayout on every assignment, even when the same image is
                // assigned again.
                ratedImage = value;

                CalculateStarBounds();

                Invalidate();
            }
        }

        /// <summary>
        /// Gets or sets image for star when star is selected and hover state.
        /// </summary>
        public Image RatedHoverImage
        {
            get
            {
                return ratedHoverImage;
            }

            set
            {
                ratedHoverImage = value;

                CalculateStarBounds();

                Invalidate();
            }
        }

        /// <summary>
        /// Gets or sets image for star when star isn't selected.
        /// </summary>
        public Image UnratedImage
        {
            get
            {
                return unratedImage;
            }

            set
            {
                unratedImage = value;

                CalculateStarBounds();

                Invalidate();
            }
        }

        #region Events
        /// <summary>
        /// Event on star selected
        /// </summary>
        public event EventHandler StarSelected;
        /// <summary>
        /// Event on star selected protected method.
        /// </summary>
        protected virtual void OnStarSelected()
        {
            // Raised only from the SelectedStarIndex setter, and only after the value has changed.
            if (StarSelected != null)
                StarSelected(this, EventArgs.Empty);
        }
        #endregion Events

        #region Properties
        /// <summary>
        /// Gets or sets index of selected star
        /// </summary>
        public int SelectedStarIndex
        {
            get
            {
                return selectedStar;
            }

            set
            {
                // Clamps to the range -1 to StarCount inclusive; with 5 stars, 9 becomes 5 and -4
                // becomes -1.
                if (value > StarCount)
                    value = StarCount;

                if (value < -1)
                    value = -1;

                if (selectedStar != value)
                {
                    selectedStar = value;

                    OnStarSelected();

                    Invalidate();
                }
            }
        }
        #endregion Properties

        #region Private variables
        /// <summary>
        /// Defaults to Orientation.Horizontal, the enum's zero value.
        /// </summary>
        private Orientation                 orientation;
        private Image                       ratedImage = global::SYSALIN.Controls.Grid.Properties.Resources.Star_Small,
                                            unratedImage = global::SYSALIN.Controls.Grid.Properties.Resources.Star_Small_Grey,
                                            ratedHoverImage = global::SYSALIN.Controls.Grid.Properties.Resources.Star_Small_Hover;
        /// <summary>
        /// Holds one rectangle per star, in left-to-right or top-to-bottom order.
        /// </summary>
        private List<Rectangle>             starBounds = new List<Rectangle>();
        /// <summary>
        /// -1 means no star is selected.
        /// </summary>
        private int                         selectedStar = -1;
        /// <summary>
        /// -1 means no star is under the pointer.
        /// </summary>
        private int                         hoverredStar = -1;
        private StarStyle                   style = StarStyle.Small;
        private int                         starCount = 5;
        /// <summary>
        /// An extra margin added before the first star, on top of Padding.
        /// </summary>
        private int                         offSet = 3;
        #endregion Private variables
    }
    
}
