/*
 * A custom-drawn slider control that keeps an integer value between a minimum and a maximum and
 * shows it as a thumb rectangle inside a track rectangle. CalculateBounds lays out the track, tick
 * areas and thumb from the size, orientation and tick style. GetPosByValue and MoveThumb then
 * place the thumb, and ValueByXPos/ValueByYPos map thumb positions back to values. Mouse clicks,
 * drags and dialog keys change the value and raise ValueChanged, and drags also show a tooltip.
 * Drawing and the normal, hover and pressed thumb images come from a SliderRendererBase instance;
 * vertical layouts put the maximum at the top.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.ComponentModel;
using SYSALIN.Controls.Grid.Events;

namespace SYSALIN.Controls.Grid.Slider
{
    [DefaultProperty("Value")]
    public class ExSlider : Control
    {
        #region Public Events

        /// <summary>
        /// Raised by the Value setter, by Minimum when it clamps the value, after each click on the
        /// track and on each changed value during a drag.
        /// </summary>
        public event EventHandler ValueChanged;

        #endregion

        #region private
        private int minimum;
        private int maximum = 100;
        private int smallChange = 1;
        private int largeChange = 10;
        /// <summary>
        /// Starts at 5; the setter accepts only values from 1 up to one below Maximum.
        /// </summary>
        private int tickFrequency = 5;
        private int value;
        #endregion

        #region Private Members

        /// <summary>
        /// Layout rectangles in client coordinates, filled by CalculateBounds; thumbBounds is also
        /// moved along the drag axis by MoveThumb.
        /// </summary>
        private Rectangle sliderBounds = Rectangle.Empty;
        private Rectangle tickBoundsTopLeft = Rectangle.Empty;
        private Rectangle tickBoundsBottomRight = Rectangle.Empty;
        private Rectangle thumbBounds = Rectangle.Empty;

        /// <summary>
        /// Set by a mouse-down on the thumb and cleared on mouse-up; while set, mouse moves drag
        /// the thumb even when the pointer leaves it.
        /// </summary>
        private bool thumbPressed;
        /// <summary>
        /// Offset of the grab point inside the thumb along the drag axis, so the thumb keeps its
        /// place under the pointer instead of jumping its leading edge to it.
        /// </summary>
        private int thumbPosition;

        /// <summary>
        /// sliderSize is the track thickness across the orientation axis; tickOffSet insets both
        /// tick bands from the track ends.
        /// </summary>
        private int sliderSize = 15;
        private int tickOffSet = 6;

        private TickStyle tickStyle = TickStyle.TopLeft;
        private SliderRendererBase renderer;
        #endregion

        #region Constructors & Destructors

        public ExSlider()
        {
            LicenseCheck.Check();
            // These styles make OnPaint do all drawing, double buffered, with a full repaint on
            // every resize.
            SetStyle(ControlStyles.UserPaint, true);

            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.ResizeRedraw, true);
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);

            // The size is set before CalculateBounds so the first layout uses 200 by 45.
            Width = 200;
            Height = 45;
            CalculateBounds();

            // Reading Renderer here creates and initializes the default renderer, so later code
            // that uses the renderer field directly finds an instance.
            Renderer.CreateFlippedImages();

            tooltip = new ToolTip {ShowAlways = true, UseAnimation = false};
        }

        #endregion

        /// <summary>
        /// The getter creates a default renderer on first use; the setter initializes a new
        /// renderer with this control and repaints, and assigning the current instance does
        /// nothing.
        /// </summary>
        public SliderRendererBase Renderer
        {
            get
            {
                if (renderer == null)
                {
                    renderer = new SliderRendererBase();
                    renderer.Init(this);
                }

                return renderer;
            }

            set
            {
                if (renderer != value)
                {
                    renderer = value;
                    renderer.Init(this);
                    Invalidate();
                }
            }
        }

        #region Tooltip

        /// <summary>
        /// Handlers may replace the tooltip text and location; ActivateToolTip reads both back from
        /// the event args before showing.
        /// </summary>
        public event EventHandler<ToolTipEventArgs> BeforeShowTooltip;

        private bool showTooltip;

        public bool ShowToolTip
        {
            get { return showTooltip; }

            set
            {
                if (showTooltip != value)
                {
                    showTooltip = value;
                }
            }
        }

        /// <summary>
        /// Called from ValueInternal, so it runs only while the thumb is dragged. Horizontal places
        /// the tooltip 5 pixels left of the thumb and 27 above the track; with the default track
        /// top of 30 and thumb X of 50 it shows at (45, 3). Vertical places it 4 pixels above the
        /// thumb and 5 right of the track.
        /// </summary>
        protected virtual void ActivateToolTip()
        {
            if (!ShowToolTip) return;

            Application.DoEvents();
            int x = 0;
            int y = 0;

            if (Orientation == Orientation.Horizontal)
            {
                x = thumbBounds.Left - 5;
                y = sliderBounds.Top - 27;
            }
            else
            {
                y = thumbBounds.Top - 4;
                x = sliderBounds.Right + 5;
            }

            // The default text is the current value in decimal.
            string text = Value.ToString();

            if (BeforeShowTooltip != null)
            {
                var e = new ToolTipEventArgs(text, x, y);
                BeforeShowTooltip(this, e);
                Point p = e.Location;
                x = p.X;
                y = e.Location.Y;
                text = e.Text;
            }

            tooltip.Show(text, this, x, y);
        }

        /// <summary>
        /// Called on mouse leave, on mouse up and when the pointer moves off the thumb without a
        /// drag.
        /// </summary>
        private void HideTooltip()
        {
            Application.DoEvents();
            tooltip.Hide(this);
        }
        #endregion

        private ToolTip tooltip;
        private Orientation orientation;

        /// <summary>
        /// Width and height are swapped so a 200 by 45 slider becomes 45 by 200. The field is set
        /// first, so the OnResize raised by the new Bounds applies the new orientation's fixed
        /// thickness. CalculateBounds must run before MoveThumb because the thumb position is
        /// scaled by the new track length.
        /// </summary>
        [DefaultValue(Orientation.Horizontal)]
        [Description("Gets or sets the controls orientation")]
        [Category("Behavior")]
        public Orientation Orientation
        {
            get { return orientation; }
            set
            {
                if (orientation != value)
                {
                    orientation = value;
                    Bounds = new Rectangle(Bounds.X, Bounds.Y, Bounds.Height, Bounds.Width);
                    CalculateBounds();
                    MoveThumb(GetPosByValue());
                    renderer.CreateFlippedImages();
                    CurrentThumbImage = renderer.GetThumbImage(this);
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// The layout, thumb images and thumb position are rebuilt because the tick bands shift the
        /// track and thumb.
        /// </summary>
        [DefaultValue(TickStyle.TopLeft)]
        [Description("Gets or sets the style of the ticks")]
        [Category("Behavior")]
        public TickStyle TickStyle
        {
            get { return tickStyle; }

            set
            {
                if (tickStyle == value) return;
                tickStyle = value;
                CalculateBounds();
                renderer.CreateFlippedImages();
                CurrentThumbImage = renderer.GetThumbImage(this);
                MoveThumb(GetPosByValue());
                Invalidate();
            }
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);

            // Resets the thumb to its normal image; Refresh paints at once rather than waiting for
            // a queued paint.
            CurrentThumbImage = renderer.GetThumbImage(this);
            HideTooltip();

            Refresh();
        }

        /// <summary>
        /// For example, with Maximum 100 only 1 to 99 are accepted; other values are silently
        /// ignored.
        /// </summary>
        [DefaultValue(1)]
        [Category("Behavior")]
        [Description("Gets or sets the frequency of the ticks.")]
        public int TickFrequency
        {
            get { return tickFrequency; }
            set
            {
                if ((value == tickFrequency) || (value < 1) || (value >= Maximum))
                    return;

                tickFrequency = value;
                CalculateBounds();
                Refresh();
            }
        }

        /// <summary>
        /// Must be at least 1 and below largeChange; with LargeChange 10 only 1 to 9 are accepted.
        /// </summary>
        [DefaultValue(1)]
        [Category("Behavior")]
        [Description("Gets or sets the small change value.")]
        public int SmallChange
        {
            get { return smallChange; }

            set
            {
                if ((value == smallChange) || (value < 1) || (value >= largeChange))
                    return;

                smallChange = value;
                CalculateBounds();
            }
        }

        /// <summary>
        /// Must be at least 2 and not below smallChange, and is capped to the range: with minimum 0
        /// and maximum 50, setting 80 stores 50.
        /// </summary>
        [DefaultValue(10)]
        [Category("Behavior")]
        [Description("Gets or sets the large change value.")]
        public int LargeChange
        {
            get { return largeChange; }
            set
            {
                if ((value == largeChange) || (value < smallChange) || (value < 2))
                    return;

                if (value > (maximum - minimum))
                    largeChange = maximum - minimum;
                else
                    largeChange = value;

                CalculateBounds();
            }
        }

        [Category("Behavior")]
        [DefaultValue(0)]
        [Description("Gets or sets the minimum value.")]
        public int Minimum
        {
            get { return minimum; }
            set
            {
                if ((minimum == value) || (value >= maximum))
                    return;

                minimum = value;

                // The field is clamped directly, and the flag lets the later check raise
                // ValueChanged for this clamp.
                bool clamped = this.value < value;
                if (clamped) this.value = value;

                // Keeps largeChange within the new range; minimum 95 with maximum 100 reduces 10
                // to 5.
                if (largeChange > (maximum - minimum))
                    largeChange = maximum - minimum;

                CalculateBounds();

                // The thumb moves even when the value is unchanged, because its fraction of the
                // range has changed.
                MoveThumb(GetPosByValue());
                Refresh();

                if (clamped)
                    FireValueChanged();
            }
        }

        [Category("Behavior")]
        [DefaultValue(100)]
        [Description("Gets or sets the maximum value.")]
        public int Maximum
        {
            get { return maximum; }
            set
            {
                // Must be at least 1 and above minimum.
                if ((value == maximum) || (value < 1) || (value <= minimum))
                    return;

                maximum = value;

                if (largeChange > (maximum - minimum))
                    largeChange = maximum - minimum;

                CalculateBounds();

                // A value above the new maximum goes through Value, which clamps it to maximum and
                // raises ValueChanged; otherwise only the thumb moves.
                if (this.value > value)
                    Value = maximum;
                else
                {
                    MoveThumb(GetPosByValue());
                    Refresh();
                }
            }
        }

        /// <summary>
        /// Protected so derived controls can raise ValueChanged themselves.
        /// </summary>
        protected void FireValueChanged()
        {
            if (ValueChanged != null)
                ValueChanged(this, EventArgs.Empty);
        }

        [Category("Behavior")]
        [Description("Gets or sets the current value.")]
        [DefaultValue(0)]
        public int Value
        {
            get { return value; }
            set
            {
                // Input is clamped to the range: with 0 to 100, setting 150 stores 100 and setting
                // -5 stores 0. The thumb is moved and repainted before ValueChanged, so handlers
                // see the updated display.
                if (this.value == value) return;

                if (value >= Maximum)
                    this.value = Maximum;
                else if (value <= Minimum)
                    this.value = Minimum;
                else
                    this.value = value;

                MoveThumb(GetPosByValue());
                Refresh();

                FireValueChanged();
            }
        }

        private int GetPosByValue()
        {
            if (Orientation == Orientation.Horizontal)
                return XPosByValue();

            return YPosByValue();
        }

        /// <summary>
        /// Scales the value's fraction of the range by the track width minus half the thumb. Width
        /// 199 and thumb 11 give 194, so 50 of 0..100 gives 97. Value 100 gives 194, which
        /// MoveThumb pulls back to 189 so the thumb ends at the track's right edge of 200. A zero
        /// range gives 0.
        /// </summary>
        private int XPosByValue()
        {
            int range = Maximum - Minimum;
            double perc = 0;

            if (range != 0)
                perc = ((value - minimum)/(float) range);

            int maxWidth = sliderBounds.Width - thumbBounds.Width/2;
            int pos = (int) (maxWidth*perc);

            return pos;
        }

        /// <summary>
        /// Measures the fraction down from maximum so the maximum sits at the top. Height 199 and
        /// thumb height 11 give 194, so 25 of 0..100 gives 0.75 and 145.
        /// </summary>
        private int YPosByValue()
        {
            int range = Maximum - Minimum;
            double perc = 0;

            if (range != 0)
                perc = ((maximum - value)/(float) range);

            int maxWidth = sliderBounds.Height - thumbBounds.Height/2;
            int pos = (int) (maxWidth*perc);

            return pos;
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);

            // Fixes the thickness across the orientation axis at 45 pixels, whatever size the
            // designer or caller sets.
            if (orientation == Orientation.Horizontal)
                Height = 45;
            else
                Width = 45;

            CalculateBounds();
            MoveThumb(GetPosByValue());
            Invalidate();
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);

            // Taking focus lets arrow and page keys reach ProcessDialogKey.
            Focus();
            Point p = e.Location;
            int px, py;

            if (Orientation == Orientation.Horizontal)
            {
                if (thumbBounds.Contains(e.Location))
                {
                    thumbPressed = true;
                    thumbPosition = p.X - thumbBounds.X;
                    CurrentThumbImage = renderer.GetThumbImagePressed(this);
                }
                else
                {
                    thumbPressed = false;
                    CurrentThumbImage = renderer.GetThumbImage(this);

                    if (sliderBounds.Contains(e.Location))
                    {
                        // Centers the thumb on the pointer: pointer X 100 with thumb width 11
                        // gives 95. Pointer X 3 gives -2, raised to 1, and the far end is limited
                        // to track width minus thumb width.
                        px = e.Location.X - (thumbBounds.Width / 2);

                        if (px < 1)
                            px = 1;

                        if (px > (sliderBounds.Width - thumbBounds.Width))
                            px = sliderBounds.Width - thumbBounds.Width;

                        MoveThumb(px);
                        // Writes the field directly, skipping the clamp and equality check in
                        // Value, and raises ValueChanged after each track click.
                        value = ValueByXPos(px);
                        FireValueChanged();
                    }
                }
            }
            else
            {
                if (thumbBounds.Contains(e.Location))
                {
                    thumbPressed = true;
                    thumbPosition = p.Y - thumbBounds.Y;
                    CurrentThumbImage = renderer.GetThumbImagePressed(this);
                }
                else
                {
                    thumbPressed = false;
                    CurrentThumbImage = renderer.GetThumbImage(this);

                    if (sliderBounds.Contains(e.Location))
                    {
                        py = e.Location.Y - thumbBounds.Height / 2;

                        if (py < 1)
                            py = 1;

                        // Only the track height limits py here; MoveThumb then keeps the thumb's
                        // bottom inside the track.
                        if (py > sliderBounds.Height)
                            py = sliderBounds.Height;

                        MoveThumb(py);
                        value = ValueByYPos(py);
                        FireValueChanged();
                    }
                }
            }

            Invalidate();
        }

        /// <summary>
        /// Keys.Next is Page Down and Keys.Prior is Page Up. Vertical mode reverses the direction
        /// so Up raises the value, matching the maximum at the top. Every change goes through
        /// Value, which clamps it: 95 plus LargeChange 10 stores 100.
        /// </summary>
        protected override bool ProcessDialogKey(Keys keyData)
        {
            if (Orientation == Orientation.Horizontal)
            {
                if (keyData == Keys.Down || keyData == Keys.Right)
                {
                    Value += SmallChange;
                    return true;
                }

                if (keyData == Keys.Up || keyData == Keys.Left)
                {
                    Value -= SmallChange;
                    return true;
                }

                if (keyData == Keys.Next)
                {
                    Value += LargeChange;
                    return true;
                }

                if (keyData == Keys.Prior)
                {
                    Value -= LargeChange;
                    return true;
                }
            }
            else
            {
                if (keyData == Keys.Down || keyData == Keys.Right)
                {
                    Value -= SmallChange;
                    return true;
                }

                if (keyData == Keys.Up || keyData == Keys.Left)
                {
                    Value += SmallChange;
                    return true;
                }

                if (keyData == Keys.Next)
                {
                    Value -= LargeChange;
                    return true;
                }

                if (keyData == Keys.Prior)
                {
                    Value += LargeChange;
                    return true;
                }
            }

            // Home and End go to the range ends in either orientation; all other keys pass to the
            // base class.
            if (keyData == Keys.Home)
            {
                Value = minimum;
                return true;
            }

            if (keyData == Keys.End)
            {
                Value = maximum;
                return true;
            }

            return base.ProcessDialogKey(keyData);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);

            // Ends any drag; the thumb image is left as it is until the next mouse move or leave.
            thumbPressed = false;
            HideTooltip();
            Invalidate();
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);

            if (thumbBounds.Contains(e.Location) || thumbPressed)
            {
                // The hover image is shown only with no button held, so a drag keeps the pressed
                // image.
                if (MouseButtons == MouseButtons.None)
                    CurrentThumbImage = renderer.GetThumbImageHover(this);

                if (thumbPressed)
                {
                    int px, py;

                    if (Orientation == Orientation.Horizontal)
                    {
                        Point p = e.Location;
                        // The thumb's leading edge follows the pointer minus the grab offset.
                        px = p.X - thumbPosition;

                        // At or before the track start the value becomes Minimum; the following
                        // check still runs and maps the position again in its else branch.
                        if (px <= sliderBounds.X)
                        {
                            px = sliderBounds.X;
                            MoveThumb(px);
                            ValueInternal = Minimum;
                        }

                        // At or past the last full-thumb position the value becomes Maximum.
                        // Otherwise the position is mapped: track width 199, range 100 and px 100
                        // give 50.
                        if (px >= (sliderBounds.Width - thumbBounds.Width))
                        {
                            px = sliderBounds.Width - thumbBounds.Width;
                            MoveThumb(px);
                            ValueInternal = Maximum;
                        }
                        else
                        {
                            MoveThumb(px);
                            ValueInternal = ValueByXPos(px);
                        }
                    }
                    else
                    {
                        py = e.Location.Y - thumbPosition;

                        // Vertical drags run the other way: the top gives Maximum and the bottom
                        // gives Minimum.
                        if (py <= sliderBounds.Y)
                        {
                            py = sliderBounds.Y;
                            MoveThumb(py);
                            ValueInternal = Maximum;
                        }

                        if (py >= (sliderBounds.Height - thumbBounds.Height))
                        {
                            py = sliderBounds.Height - thumbBounds.Height;
                            MoveThumb(py);
                            ValueInternal = Minimum;
                        }
                        else
                        {
                            MoveThumb(py);
                            ValueInternal = ValueByYPos(py);
                        }
                    }
                }
            }
            else if (!thumbPressed)
            {
                // The pointer is off the thumb and no drag is active, so the tooltip and hover
                // image are removed.
                HideTooltip();
                CurrentThumbImage = renderer.GetThumbImage(this);
            }

            Invalidate();
        }

        /// <summary>
        /// Used only by drags: it stores without clamping and raises ValueChanged and shows the
        /// tooltip only when the value changes, so the tooltip tracks the thumb.
        /// </summary>
        private int ValueInternal
        {
            set
            {
                if (this.value != value)
                {
                    this.value = value;
                    FireValueChanged();
                    ActivateToolTip();
                }
            }
        }

        /// <summary>
        /// Values per pixel are range divided by track width, and the product is truncated. Range
        /// 100, width 199 and x 97 give 48.7, then 48 plus Minimum.
        /// </summary>
        private int ValueByXPos(int x)
        {
            int range = Maximum - Minimum;
            double vpp = (double) range/(double) sliderBounds.Width;
            int currX = (int) (x*vpp);
            currX += Minimum;

            return currX;
        }

        /// <summary>
        /// Counts down from Maximum: range 100, height 199 and y 145 give 72.8, truncated to 72,
        /// then 100 - 72 = 28.
        /// </summary>
        private int ValueByYPos(int x)
        {
            int range = Maximum - Minimum;
            double vpp = (double) range/(double) sliderBounds.Height;
            int currY = Maximum - (int) (x*vpp);

            return currY;
        }

        /// <summary>
        /// Sets only the leading coordinate and pulls the thumb back if its far edge passes the
        /// track's far edge; there is no clamp at the start.
        /// </summary>
        private void MoveThumb(int px)
        {
            if (Orientation == Orientation.Horizontal)
            {
                thumbBounds.X = px;

                if (thumbBounds.Right > sliderBounds.Right)
                    thumbBounds.X = sliderBounds.Right - thumbBounds.Width;
            }
            else
            {
                thumbBounds.Y = px;

                if (thumbBounds.Bottom > sliderBounds.Bottom)
                    thumbBounds.Y = sliderBounds.Bottom - thumbBounds.Height;
            }
        }

        private void CalculateBounds()
        {
            // height is the tick band thickness; width is a one-pixel nudge for the vertical
            // thumb, turned to -1 when ticks sit on the left.
            int height = 15;
            int width = 1;

            if (orientation == Orientation.Horizontal)
            {
                // With TopLeft the band sits at Y 15 to 30 and the track at 30 to 45; with Both
                // the bands are 0 to 15 and 30 to 45 with the track between. With BottomRight or
                // None the track starts at Y 15.
                if (TickStyle == TickStyle.Both || TickStyle == TickStyle.TopLeft)
                {
                    tickBoundsTopLeft.X = tickOffSet;
                    tickBoundsTopLeft.Y = TickStyle == TickStyle.TopLeft ? height : 0;
                    tickBoundsTopLeft.Width = Width - 2*tickOffSet;
                    tickBoundsTopLeft.Height = height;
                }
                else tickBoundsTopLeft = Rectangle.Empty;

                sliderBounds.X = 1;
                sliderBounds.Y = tickBoundsTopLeft.IsEmpty ? height : tickBoundsTopLeft.Bottom;
                sliderBounds.Height = sliderSize;
                sliderBounds.Width = Width - 1;

                if (TickStyle == TickStyle.Both || TickStyle == TickStyle.BottomRight)
                {
                    tickBoundsBottomRight.X = tickOffSet;
                    tickBoundsBottomRight.Y = sliderBounds.Bottom;
                    tickBoundsBottomRight.Width = Width - 2*tickOffSet;
                    tickBoundsBottomRight.Height = height;
                }
                else
                    tickBoundsBottomRight = Rectangle.Empty;

                // The thumb is reset to the track start; callers follow with
                // MoveThumb(GetPosByValue()). Default TopLeft gives thumb Y 30 + 7 - 9 - 1 = 27.
                thumbBounds.X = sliderBounds.X;
                thumbBounds.Height = 18;
                thumbBounds.Y = sliderBounds.Top + (sliderBounds.Height/2) - thumbBounds.Height/2 - 1;
                thumbBounds.Width = 11;
            }
            else
            {
                tickBoundsBottomRight = Rectangle.Empty;
                tickBoundsTopLeft = Rectangle.Empty;

                // TopLeft puts the band at X 15 to 30 and the track at 30; Both puts the band at X
                // 0 to 15 and the track at 15.
                if (TickStyle != TickStyle.None && TickStyle != TickStyle.BottomRight)
                {
                    tickBoundsTopLeft.X = TickStyle == TickStyle.Both ? 0 : height;
                    tickBoundsTopLeft.Y = tickOffSet;
                    tickBoundsTopLeft.Width = height;
                    tickBoundsTopLeft.Height = Height - 2*tickOffSet;
                }

                sliderBounds.Y = 1;
                sliderBounds.X = tickBoundsTopLeft.IsEmpty ? 1 : tickBoundsTopLeft.Right;
                sliderBounds.Height = Height - 1;
                sliderBounds.Width = sliderSize;

                if (TickStyle != TickStyle.None && TickStyle != TickStyle.TopLeft)
                {
                    tickBoundsBottomRight.Y = tickOffSet;
                    tickBoundsBottomRight.X = sliderBounds.Right;
                    tickBoundsBottomRight.Width = height;
                    tickBoundsBottomRight.Height = Height - 2*tickOffSet;
                }

                if (TickStyle == TickStyle.TopLeft || TickStyle == TickStyle.Both)
                    width = -1;

                // Uses thumbBounds.Width as it stood before this call, since the width is set to
                // 18 only afterwards.
                thumbBounds.X = sliderBounds.Left + (sliderBounds.Width/2) - thumbBounds.Width/2 + width;
                thumbBounds.Height = 11;
                thumbBounds.Y = sliderBounds.Y;
                thumbBounds.Width = 18;
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {            
            // Drawn in this order so the thumb ends up on top of the track and ticks.
            renderer.DrawBackground(BackColor, e.Graphics, ClientRectangle);
            renderer.DrawSlider(e.Graphics, sliderBounds, Orientation, TickStyle);
            renderer.DrawTicks(e.Graphics, ClientRectangle, this, tickBoundsTopLeft, tickBoundsBottomRight);
            renderer.DrawThumb(e.Graphics, thumbBounds, CurrentThumbImage);
        }

        /// <summary>
        /// The thumb image picked by the mouse and property handlers; the getter falls back to the
        /// renderer's normal image when none is set.
        /// </summary>
        private Image currentThumbImage;

        internal Image CurrentThumbImage
        {
            get
            {
                if (currentThumbImage == null)
                    currentThumbImage = renderer.GetThumbImage(this);

                return currentThumbImage;
            }

            set { currentThumbImage = value; }
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            // Once the window handle exists, the renderer is initialized again and the thumb image
            // and position are picked from the current state.
            Renderer.Init(this);
            CurrentThumbImage = Renderer.GetThumbImage(this);
            MoveThumb(GetPosByValue());
        }
    }
}
