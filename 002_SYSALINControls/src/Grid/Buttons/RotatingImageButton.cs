/*
 * Draws a toggle button as a fixed image under a second image turned by Angle, and animates the
 * turn with a Windows Forms timer. Setting State to a new value stores it in newState, raises
 * StateChanged at once and restarts the timer. Each tick then moves Angle toward StartAngle +
 * AngleRange when leaving State1, or toward StartAngle otherwise, until it clamps at that limit.
 * Only that last tick commits newState, so State reports the old value for the whole animation.
 * Every Angle change invalidates the control, and OnPaint draws the image that
 * GraphicUtil.RotateImage returns for the current angle.
 */
namespace SYSALIN.Controls.Grid.Buttons
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;
    using SYSALIN.Controls.Grid.Slider;

    using SYSALIN.Controls.Grid.Util;
    using SYSALIN.Controls.Grid.Properties;
    using SYSALIN.Controls.Grid.Events;

    public class RotatingImageButton : Control
    {
        #region Members

        /// <summary>
        /// A Windows Forms timer, so Tick runs on the UI thread and may set Angle and invalidate
        /// directly; its Interval is exposed as AnimationDelay.
        /// </summary>
        private System.Windows.Forms.Timer timerRotate = new System.Windows.Forms.Timer();
        private System.ComponentModel.IContainer components;
        
        /// <summary>
        /// Degrees passed to GraphicUtil.RotateImage. At rest it is StartAngle + AngleRange in
        /// State2 and StartAngle in any other state.
        /// </summary>
        private int angle;
        private int startAngle;
        private Image image = Resources.MetroArrow_White_Left; 
        private int angleRange = 180;
        /// <summary>
        /// The committed state. It changes only when an animation reaches its limit, or at once in
        /// design mode.
        /// </summary>
        private SwitchState state;
        /// <summary>
        /// Cache for RotatedImage; reset to null whenever Image changes.
        /// </summary>
        private Image rotatedImage = null;
        private Image fixedImage = Resources.MetroArrow_White_Fixed;
        /// <summary>
        /// Target of the running or last animation; the tick copies it into state when the angle
        /// reaches its limit.
        /// </summary>
        private SwitchState newState;
        #endregion

        #region Constructors

        public RotatingImageButton()
        {
            this.InitializeComponent();

            // UserPaint, AllPaintingInWmPaint and OptimizedDoubleBuffer make OnPaint draw
            // everything through one off-screen buffer, which matters because the control repaints
            // on every tick.
            this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            this.SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            this.SetStyle(ControlStyles.ResizeRedraw, true);
            this.SetStyle(ControlStyles.Selectable, true);
            // Must be set before BackColor is made transparent below, because Windows Forms
            // rejects Color.Transparent with an ArgumentException otherwise.
            this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            this.SetStyle(ControlStyles.UserPaint, true);

            this.BackColor = Color.Transparent;

            LicenseCheck.Check();

            this.timerRotate.Tick += new EventHandler(this.TimeRotate_Tick);
            this.timerRotate.Interval = 15;
            this.timerRotate.Enabled = false;
            // Starts newState equal to the committed state, so a tick before any State change
            // leaves the state as it is.
            newState = State;
        }
        #endregion
        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // RotatingImageButton
            // 
            this.Name = "RotatingImageButton";
            this.Size = new System.Drawing.Size(42, 42);
            this.ResumeLayout(false);
        }
        #endregion Component Designer generated code

        #region Event handler

        void TimeRotate_Tick(object sender, EventArgs e)
        {
            int newAngle = 0;
            if (State == SwitchState.State1)
            {
                newAngle = Angle + 10;
                if (newAngle >= this.StartAngle + this.AngleRange)
                {
                    newAngle = this.StartAngle + this.AngleRange;
                    this.timerRotate.Stop();
                    this.state = newState;
                }
                else 
                {
                    // A tick that does not reach the limit adds a second 10, so the angle moves 20
                    // degrees per tick. With StartAngle 0 and AngleRange 180 the angle goes 0, 20,
                    // …, 180 in nine ticks; the tenth computes 190, clamps to 180, stops the timer
                    // and commits.
                    newAngle += 10;
                }
            }
            else
            {
                newAngle = Angle - 10;
                if (newAngle <= this.StartAngle)
                {
                    newAngle = this.StartAngle;
                    this.timerRotate.Stop();
                    this.state = newState;
                }
                else
                {
                    // Mirror of the upward case: 20 degrees per tick, and the tick that computes a
                    // value at or below StartAngle clamps to it and commits.
                    newAngle -= 10;
                }
            }
            Angle = newAngle;
        }
        #endregion

        #region Properties
        internal Image RotatedImage
        {
            get
            {
                // Returns Image itself, unchanged; the rotation is done at paint time.
                if (rotatedImage == null)
                {
                    rotatedImage = Image;
                }
                return rotatedImage;
            }
        }

        /// <summary>
        /// Occurs when the state has been changed.
        /// </summary>
        public event EventHandler<SwitchEventArgs> StateChanged;


        /// <summary>
        /// Ignores the sender argument and always passes this control. The state given is the
        /// target state, raised before the animation starts.
        /// </summary>
        public virtual void OnStateChanged(object sender, SwitchState state)
        {
            if (StateChanged != null)
            {
                StateChanged(this, new SwitchEventArgs(state));
            }
        }

        /// <summary>
        /// Milliseconds between animation ticks; 15 unless changed.
        /// </summary>
        public int AnimationDelay 
        {
            get
            { 
                return this.timerRotate.Interval;
            }
            set
            {
                this.timerRotate.Interval = value;
            }
        }

        public SwitchState State
        {
            get
            {
                return this.state;
            }
            set
            {
                // Compared with the committed state. During an animation a ToggleState call, which
                // also reads the committed state, asks for the same target again, so the event
                // fires a second time and the timer restarts from the current angle.
                if (this.state != value)
                {
                    // In the designer there is no animation: the state is committed and the angle
                    // snapped at once.
                    if(DesignMode)
                    {
                        state = value;
                        SetNewAngle();
                        return;
                    }
                    newState = value;
                    this.OnStateChanged(this, this.newState);
                    this.timerRotate.Stop();
                    this.timerRotate.Start();
                }
            }
        }

        /// <summary>
        /// Snaps Angle to the resting position of the committed state without animating.
        /// </summary>
        private void SetNewAngle()
        {
            if (this.state == SwitchState.State2)
            {
                Angle = StartAngle + AngleRange;
            }
            else
            {
                Angle = StartAngle;
            }
        }

        internal int Angle
        {
            get
            {
                return this.angle;
            }
            set
            {
                if (this.angle != value)
                {
                    this.angle = value;
                    this.Invalidate();
                }
            }
        }

        public int StartAngle
        {
            get
            {
                return this.startAngle;
            }
            set
            {
                if (this.startAngle != value)
                {
                    this.startAngle = value;
                    // A new StartAngle moves the image to the matching resting position at once.
                    // AngleRange below does not, so a new range only shows after the next snap or
                    // animation.
                    SetNewAngle();
                    this.Invalidate();
                }
            }
        }

        public int AngleRange
        {
            get
            {
                return angleRange;
            }
            set
            {
                if (this.angleRange != value)
                {
                    this.angleRange = value;
                    this.Invalidate();
                }
            }
        }

        [Description("The rotating image")]
        [DefaultValue(null)]
        public Image Image
        {
            get
            {
                return this.image;
            }
            set
            {
                if (this.image != value)
                {
                    this.image = value;
                    // Dropping the cache makes RotatedImage pick up the new image on the next
                    // paint.
                    this.rotatedImage = null;
                    this.Invalidate();
                }
            }
        }

        [DefaultValue(null)]
        [Description("The fixed image")]
        public Image FixedImage
        {
            get
            {
                return this.fixedImage;
            }
            set
            {
                if (this.fixedImage != value)
                {
                    this.fixedImage = value;
                    this.Invalidate();
                }
            }
        }
        #endregion

        #region Methods

        public void ToggleState()
        {
            if (State == SwitchState.State1)
            {
                State = SwitchState.State2;
            }
            else
            {
                State = SwitchState.State1;
            }
        }
        #endregion

        #region Event Overrides

        /// <summary>
        /// Every mouse-up on the control, from any button, toggles the state and starts the
        /// animation.
        /// </summary>
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            ToggleState();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            if (FixedImage != null)
            {
                // The fixed image is drawn at the top-left corner at its own size; the turning
                // image is drawn over it.
                g.DrawImage(FixedImage, 0 , 0, FixedImage.Width, FixedImage.Height);
            }
            if (RotatedImage != null)
            {
                // The image returned for the current Angle is drawn into a rectangle with the
                // unrotated image's width and height, at the top-left corner.
                Image rotated = GraphicUtil.RotateImage(RotatedImage, Angle);
                g.DrawImage(rotated, 0, 0, RotatedImage.Width, RotatedImage.Height);
            }
        }
        #endregion

    }
}
