/*
 * Draws a bitmap with a mirrored reflection below it as a clickable, focusable button, and grows
 * the bitmap a few pixels while the mouse is over it. The Image, ImageSize and MaxReflectionHeight
 * setters re-initialise the shared ReflectedImageBuilder and mark it dirty. The next OnPaint then
 * asks the builder to create the sized and reflected bitmaps it draws. Mouse moves hit-test
 * against the builder's ImageBounds and start one of two timers. These timers step offSetHover up
 * toward offsetPx or back down to zero, repainting on each tick. Clicks raise Click, and a left
 * click or PerformClick also copies DialogResult to the owning form.
 */
namespace SYSALIN.Controls.Grid.Buttons
{
    using SYSALIN.Controls.Grid.Images;
    using System;
    using System.ComponentModel;
	using System.Drawing;
    using System.Windows.Forms;

    [ToolboxItem(true)]
    public class ReflectedImageButton : Control, IButtonControl
    {
        /// <summary>
        /// Both timers get the same 15 ms interval in the constructor. EnterButton and LeaveButton
        /// stop the other timer before starting their own.
        /// </summary>
        Timer tmEnter = new Timer();
        Timer tmLeave = new Timer();
        private System.ComponentModel.IContainer components;

        public ReflectedImageButton()
        {
            InitializeComponent();

            // SupportsTransparentBackColor has to be set before the BackColor assignment below,
            // because WinForms throws an ArgumentException when a control without that style is
            // given Color.Transparent. UserPaint and AllPaintingInWmPaint route all drawing
            // through OnPaint.
            this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            this.SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            this.SetStyle(ControlStyles.ResizeRedraw, true);
            this.SetStyle(ControlStyles.Selectable, true);
            this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            this.SetStyle(ControlStyles.UserPaint, true);

            this.BackColor = Color.Transparent;

            tmEnter.Tick += MouseEnter_Tick;
            // With incHover 0.5 and offsetPx 5, a full grow or shrink takes 10 ticks, which is
            // about 150 ms at this interval.
            tmEnter.Interval = 15;
            tmLeave.Tick += MouseLeave_Tick;
            tmLeave.Interval = 15;
        }

        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.Name = "rfImgButton";
            this.Size = new Size(128, 128);
            this.ResumeLayout(false);
        }

        #region Variables

        /// <summary>
        /// state holds the current State. oldState is the value OnMouseUp restores after a press.
        /// </summary>
        private State state;
        private Size imageSize = new Size(128, 128);
        private int maxReflectionHeight = 60; //In Pixels
        private Bitmap image = null;
        private ReflectedImageBuilder imageBuilder = new ReflectedImageBuilder();
        private Bitmap sizedBitmap;
        private Bitmap reflectedBitmap;
		private State oldState;

        /// <summary>
        /// offsetPx is the margin in pixels between the control edge and the image, and also the
        /// largest value offSetHover may reach. offSetHover is a double so that 0.5-pixel steps
        /// accumulate; OnPaint truncates it to an int, so 2.5 draws as 2.
        /// </summary>
        private int offsetPx = 5; 
        private double offSetHover;
        private double incHover = 0.5;
		private bool showHover = true;
        #endregion

        #region Properties

        /// <summary>
        /// Defines the state of the button
        /// </summary>
        public enum State
        {
            None = 0,
            Hover = 1,
            Pressed = 2
        }

        /// <summary>
		/// Gets or sets whether to show the hover-effect on mouse over
		/// </summary>
		[System.ComponentModel.DefaultValue(null)]
		[System.ComponentModel.Description("Gets or sets whether to show the hover-effect on mouse over")]
		public bool ShowHover
		{
			set { this.showHover = value;}
            get { return this.showHover;}
		}

        /// <summary>
        /// Gets or sets the maximum height of the reflection-image
        /// </summary>
		[System.ComponentModel.DefaultValue(null)]
		[System.ComponentModel.Description("Gets or sets the maximum height of the reflection-image")]
        public int MaxReflectionHeight
        {
            set
            {
                this.maxReflectionHeight = value;
                this.UpdateReflectionBuilder();
                this.Invalidate();
                return;
            }
            get
            {
                return this.maxReflectionHeight;
            }
        }

        /// <summary>
        /// Every setter that changes the image, its size or the reflection height calls this. Init
        /// receives the new size and height, and setting Dirty makes the next OnPaint call Create
        /// instead of reusing the cached bitmaps.
        /// </summary>
        private void UpdateReflectionBuilder()
        {
            this.imageBuilder.Init(this.imageSize, this.maxReflectionHeight);
            this.imageBuilder.Dirty = true;
        }

        /// <summary>
        /// Gets or sets the displayed image
        /// </summary>
		[System.ComponentModel.DefaultValue(null)]
		[System.ComponentModel.Description("The displayed image")]
        public Bitmap Image
        {
            set
            {
                this.image = value;
                this.UpdateReflectionBuilder();
                this.Invalidate();
            }
            get
            {
                return this.image;
            }
        }

        #endregion 

        #region EventOverrides

        protected override void OnPaintBackground(PaintEventArgs pevent)
        {        
            base.OnPaintBackground(pevent);           
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
        }

        #endregion //EventOverrides

        #region OnPaint

        /// <summary>
        /// The two bitmaps produced by imageBuilder.Create are disposed here along with the
        /// control.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
            if (this.sizedBitmap != null)
            {
                this.sizedBitmap.Dispose();
            }
            if (this.reflectedBitmap != null)
            {
                this.reflectedBitmap.Dispose();
            }
        }

        /// <summary>
        /// Nothing is drawn while Image is null. Otherwise the sized bitmap is stretched into a
        /// rectangle that reaches h = (int)offSetHover pixels beyond its normal place on every
        /// side. For a 128x128 bitmap with h = 5 it fills (0,0)-(138,138); with h = 0 it sits
        /// unscaled at (5,5)-(133,133).
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            if (this.Image != null)
            {
                if (imageBuilder.Dirty)
                {
                    imageBuilder.Create(this.Image, out this.sizedBitmap, out this.reflectedBitmap);
                }

                Rectangle srcRect = new Rectangle(0, 0, this.sizedBitmap.Width, this.sizedBitmap.Height);
                Rectangle destRect = Rectangle.FromLTRB(offsetPx - (int)offSetHover, offsetPx - (int)offSetHover, srcRect.Right + (int)offSetHover + offsetPx, srcRect.Bottom + (int)offSetHover + offsetPx);
                e.Graphics.DrawImage(this.sizedBitmap, destRect, srcRect, GraphicsUnit.Pixel);

                // The clip starts at destRect.Bottom - 6, which is sized height + h - 1, and is as
                // tall as the reflection. The reflection itself is drawn at sized height + 5. With
                // a 128-pixel image and h = 0, the clip begins at 127 and the reflection at 133,
                // so the reflection's last 6 rows fall outside the clip; at h = 5 only its last
                // row does.
                Rectangle clip = new Rectangle(offsetPx, destRect.Bottom - offsetPx - 1, this.Width, this.reflectedBitmap.Height);
                e.Graphics.SetClip(clip);

                e.Graphics.DrawImage(this.reflectedBitmap, new Point(offsetPx, this.sizedBitmap.Height + offsetPx));

                e.Graphics.ResetClip();
            }
        }

        #endregion

        #region Event Handlers

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            this.Invalidate();
        }

        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);
            this.Invalidate();
        }

        private void SetButtonState(State state)
        {
            this.state = state;
            this.Invalidate();
        }

        public Size ImageSize
        {
            set
            {
                this.imageSize = value;
                this.UpdateReflectionBuilder();
                this.Invalidate();
            }
            get
            {
                return this.imageSize;
            }
        }

        /// <summary>
        /// Focus is taken first, then the current state is saved so that OnMouseUp can put it back
        /// after the Pressed state.
        /// </summary>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
                      
            this.Focus();

            this.oldState = this.state;
            SetButtonState(State.Pressed);                        
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);                      

            SetButtonState(this.oldState);
        }

        protected override void OnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);
        }

        /// <summary>
        /// This runs on every mouse move inside the hit area, so tmEnter.Start is called repeatedly
        /// while the pointer moves; starting a timer that is already running has no further effect.
        /// Both state fields become Hover, so a later OnMouseUp restores Hover.
        /// </summary>
        private void EnterButton()
        {
            this.state = State.Hover;
            this.oldState = this.state;
            if (showHover)
            {                
                this.tmLeave.Stop();
                this.tmEnter.Start();
            }
        }

        /// <summary>
        /// Called from OnMouseMove when the pointer is outside the hit area and also from
        /// OnMouseLeave. It resets both state fields to None before starting the shrink animation.
        /// </summary>
        private void LeaveButton()
        {
            this.state = State.None;
            this.oldState = this.state;
            if(ShowHover)
            {                
                this.tmEnter.Stop();
                this.tmLeave.Start();
            }
        }

        #endregion

        protected override void OnClick(EventArgs e)
        {
            // A disabled button ignores clicks entirely.
            if(this.Enabled == false)
            {
                return;
            }
            // Mouse clicks and PerformClick, which sends EventArgs.Empty, pass this check.
            MouseEventArgs me = e as MouseEventArgs;

            if (me != null || e == System.EventArgs.Empty)
            {
                // offSetHover is zeroed so the image snaps back to its normal size. A timer that
                // is still running keeps stepping from zero.
                offSetHover = 0;
                if (this.DialogResult != DialogResult.None)
                {
                    // Only a left mouse click or PerformClick sets the form's DialogResult, but
                    // base.OnClick below raises Click for any mouse button.
                    if (e == System.EventArgs.Empty || me != null && me.Button == MouseButtons.Left)
                    {
                        Form form = this.FindForm();
                        if (form != null)
                        {
                            form.DialogResult = this.DialogResult;
                        }
                    }
                }
                base.OnClick(e);
            }
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);

            // The hit area is imageBuilder.ImageBounds shifted by offsetPx and also widened and
            // heightened by offsetPx. For example, bounds (0,0,128,128) become (5,5,133,133), so x
            // values from 5 through 137 count as inside.
            Rectangle r = imageBuilder.ImageBounds;
            r.X += offsetPx;
            r.Y += offsetPx;
            r.Width += offsetPx;
            r.Height += offsetPx;

            if (r.Contains(e.Location))
            {
                this.EnterButton();
            }
            else
            {
                this.LeaveButton();
            }
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);            
            this.LeaveButton();
        }

        private void MouseEnter_Tick(object sender, EventArgs e)
        {
            // Each tick adds incHover and clamps at offsetPx. From 4.5, the next step would reach
            // 5, so the value is set to exactly 5 and the timer stops.
            if (offSetHover + incHover >= offsetPx)
            {
                offSetHover = offsetPx;
                tmEnter.Stop();
            }
            else
            {
                offSetHover = offSetHover + incHover;
            }
            this.Invalidate();           
        }

        private void MouseLeave_Tick(object sender, EventArgs e)
        {
            // This mirrors MouseEnter_Tick: each tick subtracts incHover and clamps at zero,
            // stopping tmLeave once the value gets there.
            if (offSetHover - incHover <= 0)
            {
                offSetHover = 0;
                tmLeave.Stop();
            }
            else
            {                              
                offSetHover = offSetHover - incHover;
            }          
            this.Invalidate();
        }

        #region button

        private System.Windows.Forms.DialogResult dialogResult = DialogResult.None;

        /// <summary>
        /// OnClick reads this value; with None, a click never changes the owning form's
        /// DialogResult.
        /// </summary>
        public System.Windows.Forms.DialogResult DialogResult
        {
            get
            {
                return this.dialogResult;
            }
            set
            {
                if(this.dialogResult != value)
                    this.dialogResult = value;
            }
        }

        /// <summary>
        /// This is an IButtonControl member. Its body is empty, so becoming a form's default button
        /// changes nothing about this control.
        /// </summary>
        public void NotifyDefault(bool value)
        {
        }

        /// <summary>
        /// This passes EventArgs.Empty, which OnClick treats like a left click. It still does
        /// nothing while the control is disabled.
        /// </summary>
        public void PerformClick()
        {
            this.OnClick(System.EventArgs.Empty);
        }
        #endregion


       
    }
}
