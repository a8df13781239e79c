using System;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Text;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Resources;

namespace Draterio.Windows.Forms.v1.Common
{
    internal class KDropDownContainer : IDisposable
    {
        /// <summary>
        /// Defines whether the animation is fading in (true) or fading out (false)
        /// </summary>
        private bool AnimationState = true;


        /// <summary>
        /// Gets or sets the maximum alpha value.
        /// </summary>
        /// <value>The maximum alpha value.</value>
        private byte MaxAlpha = 255;
        /// <summary>
        /// Opacity of the Shadow (0-1)
        /// </summary>
        private double PShadowOpacity = 0.4;
        /// <summary>
        /// Gets or sets the shadow offset.
        /// </summary>
        /// <value>The shadow offset.</value>
        private Point PShadowOffset = new Point(3, 3);


        /// <summary>
        /// Gets or sets a value indicating whether to close the dropdown if the user clicks any other window.
        /// </summary>
        /// <value><c>true</c> if [close on lost focus]; otherwise, <c>false</c>.</value>
        private bool PCloseOnLostFocus = true;
        /// <summary>
        /// Gets or sets the shadow color.
        /// </summary>
        /// <value>The color of the shadow.</value>
		private Color PShadowColor = Color.Gray;


        #region public events

        public event EventHandler DropDownClosed;

        #endregion public events


        #region public properties


        /// <summary>
        /// Gets or sets a value indicating whether this instance is opened.
        /// </summary>
        /// <value><c>true</c> if this instance is opened; otherwise, <c>false</c>.</value>
        public bool IsOpened
        {
            get { return this.PIsOpened; }
            set { this.PIsOpened = value; }
        }
        /// <summary>
        /// Gets or sets the type of the shadow.
        /// </summary>
        /// <value>The type of the shadow.</value>
        public DropDownShadowType ShadowType
        {
            get { return this.PShadowType; }
            set { this.PShadowType = value; }
        }
        /// <summary>
        /// Gets or sets the drop down region.
        /// </summary>
        /// <value>The drop down region.</value>
        public GraphicsPath RegionPath
        {
            get { return this.PRegionPath; }
            set { this.PRegionPath = value; }
        }
        /// <summary>
        /// The opacity of the shadow
        /// </summary>
        /// <value>The shadow opacity.</value>
        public double ShadowOpacity
        {
            get { return this.PShadowOpacity; }
            set { this.PShadowOpacity = value; }
        }
        /// <summary>
        /// Gets or sets the shadow offset.
        /// </summary>
        /// <value>The shadow offset.</value>
        public Point ShadowOffset
        {
            get { return this.PShadowOffset; }
            set { this.PShadowOffset = value; }
        }
        /// <summary>
        /// Gets or sets the color of the shadow.
        /// </summary>
        /// <value>The color of the shadow.</value>
        public Color ShadowColor
        {
            get { return this.PShadowColor; }
            set { this.PShadowColor = value; }
        }
        /// <summary>
        /// Gets or sets the type of the animation.
        /// </summary>
        /// <value>The type of the animation.</value>
        public DropDownAnimationType AnimationType
        {
            get { return this.PAnimationType; }
            set { this.PAnimationType = value; }
        }
        /// <summary>
        /// Gets or sets a value indicating whether to close the dropdown if the user clicks any other window.
        /// </summary>
        /// <value><c>true</c> if [close on lost focus]; otherwise, <c>false</c>.</value>
        public bool CloseOnLostFocus
        {
            get { return this.PCloseOnLostFocus; }
            set { this.PCloseOnLostFocus = value; }
        }


        #endregion public properties
 
 
        #region artificial properties


        /// <summary>
        /// Gets the real drop down.
        /// </summary>
        /// <value>The real drop down.</value>
        internal ToolStripDropDown RealDropDown
        {
            get { return this.MyRealDropDown; }
        }


        #endregion artificial properties


        #region private fields



		/// <summary>
        /// Used to run the fade animation of the drop down
        /// </summary>
        private Timer MyTimer;
        /// <summary>
        /// The (increasing/dereasing) steps for the animation progress
        /// </summary>
        private double CurrentAnimationStep;
        /// <summary> Set while the drop down is being closed</summary>
        internal bool IsClosing;
 

        /// <summary>
        /// The host control for the shadow control
        /// </summary>
        private ToolStripControlHost MyShadowControlHost;
        /// <summary>
        /// The host control for the shadow drop down
        /// </summary>
        private ToolStripDropDown MyShadowDropDown;
        /// <summary>
        /// The shadow control
        /// </summary>
        private Control MyShadowControl;
        /// <summary>
        /// The real toolstrip control host
        /// </summary>
        private ToolStripControlHost MyRealControlHost;
        /// <summary>
        /// The real toolstrip drop down
        /// </summary>
        private ToolStripDropDown MyRealDropDown;
        /// <summary>
        /// The drop down control
        /// </summary>
        private Control MyRealControl;
        /// <summary>
        /// Gets or sets the drop down region.
        /// </summary>
        /// <value>The region.</value>
		private Region MyRegion;


        #endregion private fields


        #region private properties


        /// <summary>
        /// Gets and sets, whether the drowdown is currently opened
        /// </summary>
        /// <value><c>true</c> if this instance is opened; otherwise, <c>false</c>.</value>
        bool PIsOpened;
        /// <summary>
        /// Defines the shadow type
        /// </summary>
        DropDownShadowType PShadowType;
        /// <summary>
        /// The graphics path for the window region
        /// </summary>
        GraphicsPath PRegionPath;
        /// <summary>
        /// A collection of dropdown animation types
        /// </summary>
        DropDownAnimationType PAnimationType;


        #endregion private properties


        #region private routines


        /// <summary>
        /// Handles the Closed event of the dropdown
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="System.Windows.Forms.ToolStripDropDownClosedEventArgs"/> instance containing the event data.</param>
        private void MyRealDropDown_Closed(object sender, ToolStripDropDownClosedEventArgs e)
        {
            if (MyShadowDropDown != null) { this.MyShadowDropDown.Hide(); }
            OnDropDownClosed();
        }
        /// <summary>
        /// validates the animation on every start of the timer
        /// </summary>
        /// <param name="sender">The sender object.</param>
        /// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
        private void MyTimer_Tick(object sender, EventArgs e)
        {
            // The timer is stopped first so a tick never runs again while this one is still
            // working; it is restarted only while the fade has steps left to go.
            MyTimer.Stop();
            if (MyRealDropDown != null)
            {
                // Each tick moves the opacity by 0.1, so a full fade takes about ten ticks,
                // roughly 100 ms at the 10 ms interval. Repeated adding of 0.1 can overshoot 1, so
                // the value is clamped to keep the exact comparison with 1 below reachable.
                if ((AnimationState == true) && (CurrentAnimationStep < 1))
                {
                    CurrentAnimationStep = CurrentAnimationStep + 0.1;
                    if (CurrentAnimationStep > 1) { CurrentAnimationStep = 1; }
                }
                else if ((AnimationState == false) && (CurrentAnimationStep > 0))
                {
                    // Clamped at 0 for the same reason, so that the fade-out can end on an exact 0
                    // and close the drop down.
                    CurrentAnimationStep = CurrentAnimationStep - 0.1;
                    if (CurrentAnimationStep < 0) { CurrentAnimationStep = 0; }
                }
                // Setting Opacity can throw once the drop down is closing or disposed; the failure
                // is swallowed so the fade still runs to its end.
                try { MyRealDropDown.Opacity = CurrentAnimationStep; }
                catch { }

                // The shadow only receives its opacity once the real drop down is fully shown, so
                // the shadow never appears ahead of the fading control. IsOpened is set in this
                // branch, with or without a shadow.
                if ((AnimationState == true) && (CurrentAnimationStep == 1))
                {
                    if (MyShadowDropDown != null)
                    {
                        MyShadowDropDown.Opacity = PShadowOpacity;
                    }
                    PIsOpened = true;
                }
                else if ((AnimationState == false) && (CurrentAnimationStep == 0))
                {
                    if (MyRealDropDown != null)
                    {
                        // Closing raises Closed, which hides the shadow and fires DropDownClosed.
                        try { MyRealDropDown.Close(); }
                        catch { }
                    }
                }
                else
                {
                    MyTimer.Start();
                }
            }
        }


        #endregion private routines


        #region public routines


        /// <summary>
        /// Shows the real drop down incl. the shadow drop down
        /// </summary>
        /// <param name="control">The control.</param>
        /// <param name="location">The location.</param>
        /// <param name="alpha">The alpha.</param>
        public void ShowDropDown(Control control, Point location, byte alpha)
        {
            // Nothing happens when the control is null or the location is exactly (0,0), so a drop
            // down cannot be shown at the screen origin.
            if ((control != null) && (location != Point.Empty))
            {
                this.MaxAlpha = alpha;
                if (PRegionPath != null)
                {
                    // The bitmap is one pixel larger than the control so that the outline drawn by
                    // DrawPath on the right and bottom edges still fits inside it.
                    Bitmap bmp = new Bitmap(control.Width + 1, control.Height + 1);
                    Graphics g = Graphics.FromImage(bmp);
                    // Antialiasing is off so that every pixel is either pure magenta or black;
                    // blended edge pixels would not match the colour key and would end up in the
                    // region.
                    g.SmoothingMode = SmoothingMode.None;
                    g.Clear(Color.Magenta);
                    g.FillPath(Brushes.Black, this.PRegionPath);
                    g.DrawPath(Pens.Black, this.PRegionPath);
                    // Every pixel still magenta is left out of the region, so the region becomes
                    // the filled and outlined path.
                    this.MyRegion = BitmapRegion.ConvertBitmapToRegion(bmp, Color.Magenta, TransparencyMode.ColorKeyTransparent);
                    g.Dispose();
                    bmp.Dispose();
                }
                this.MyRealControl = control;
                this.MyRealControlHost = new ToolStripControlHost(control);
                // The host and the drop down get their own copies of the font, so they do not
                // share one Font instance with the control.
                this.MyRealControlHost.Font = (Font)control.Font.Clone();
                this.MyRealControlHost.AutoSize = false;
                this.MyRealControlHost.Padding = new Padding(0);
                this.MyRealControlHost.Margin = new Padding(0);
                this.MyRealDropDown = new ToolStripDropDown();
                this.MyRealDropDown.Font = (Font)control.Font.Clone();
                this.MyRealDropDown.Padding = new Padding(0);
                this.MyRealDropDown.Margin = new Padding(0);
                this.MyRealDropDown.Items.Add(this.MyRealControlHost);
                // Mono's ToolStripControlHost neither shows a hidden control nor moves it to the
                // drop down's origin.
                control.Location = Point.Empty;
                control.Visible = true;
                if ((this.PAnimationType == DropDownAnimationType.OnOpening) || (this.PAnimationType == DropDownAnimationType.OnOpeningAndClosing))
                {
                    // When opening is animated, the drop down starts fully transparent and the
                    // timer fades it in; otherwise it shows straight away at alpha/255, e.g. alpha
                    // 204 gives 0.8.
                    this.MyRealDropDown.Opacity = 0;
                }
                else
                {
                    this.MyRealDropDown.Opacity = Convert.ToDouble(alpha) / 255;
                }
                // With AutoClose on, a click outside closes the real drop down, which in turn
                // hides the shadow through the Closed handler.
                this.MyRealDropDown.AutoClose = this.PCloseOnLostFocus;
                if (this.MyRegion != null)
                {
                    this.MyRealDropDown.Region = this.MyRegion;
                }
                // A handler is added on every call without removing one, so each ShowDropDown call
                // creates a new drop down with its own subscription.
                this.MyRealDropDown.Closed += new ToolStripDropDownClosedEventHandler(MyRealDropDown_Closed);
                if ((this.ShadowType == DropDownShadowType.Path) || (this.ShadowType == DropDownShadowType.Rectangle))
                {
                    // The system shadow is turned off so that it does not appear next to the
                    // custom shadow drop down.
                    this.MyRealDropDown.DropShadowEnabled = false;
                    this.MyShadowDropDown = new ToolStripDropDown();
                    this.MyShadowDropDown.Padding = new Padding(0);
                    this.MyShadowDropDown.Margin = new Padding(0);
                    this.MyShadowControl = new Control();
                    this.MyShadowControl.Size = control.Size;
                    this.MyShadowControl.BackColor = PShadowColor;
                    this.MyShadowControlHost = new ToolStripControlHost(MyShadowControl);
                    this.MyShadowControlHost.AutoSize = false;
                    this.MyShadowControlHost.Padding = new Padding(0);
                    this.MyShadowControlHost.Margin = new Padding(0);
                    this.MyShadowDropDown.Items.Add(this.MyShadowControlHost);
                    if ((this.PAnimationType == DropDownAnimationType.OnOpening) || (this.PAnimationType == DropDownAnimationType.OnOpeningAndClosing))
                    {
                        this.MyShadowDropDown.Opacity = 0;
                    }
                    else
                    {
                        this.MyShadowDropDown.Opacity = this.PShadowOpacity;
                    }
                    // The shadow must never close itself when it loses focus; it is closed only
                    // when the real drop down closes or on Dispose.
                    this.MyShadowDropDown.AutoClose = false;
                    this.MyShadowDropDown.DropShadowEnabled = false;
                    if (this.MyRegion != null)
                    {
                        // The shadow shares the real drop down's Region instance, so both have the
                        // same outline.
                        this.MyShadowDropDown.Region = this.MyRegion;
                    }
                }
                else if (this.ShadowType == DropDownShadowType.System)
                {
                    MyRealDropDown.DropShadowEnabled = true;
                }
                else
                {
                    MyRealDropDown.DropShadowEnabled = false;
                }
                if (this.PAnimationType != DropDownAnimationType.None)
                {
                    // The timer exists only when AnimationType is not None. CloseDropDown and the
                    // opening branch start it only for the matching animation types.
                    this.MyTimer = new Timer();
                    this.MyTimer.Interval = 10;
                    this.MyTimer.Tick += new EventHandler(MyTimer_Tick);
                }
                KFormManager.IsDropDownEnabled = true;
                if (MyShadowDropDown != null) 
                {
                    // The shadow is shown before the real drop down so that the real one ends up
                    // on top of it, moved down and right by ShadowOffset (3,3 by default).
                    MyShadowDropDown.Show(location.X + PShadowOffset.X, location.Y + PShadowOffset.Y); 
                }
                this.MyRealDropDown.Show(location);
                if ((this.PAnimationType == DropDownAnimationType.OnOpening) || (this.PAnimationType == DropDownAnimationType.OnOpeningAndClosing))
                {
                    MyTimer.Start();
                }
                else
                {
                    // Without an opening animation the drop down counts as open at once; with one,
                    // IsOpened is set only when the fade-in finishes.
                    PIsOpened = true;
                }
            }
        }
        /// <summary>
        /// Closes the real drop down incl. the shadow drop down
        /// </summary>
		public void CloseDropDown()
        {
            if (MyRealDropDown != null)
            {
                // IsClosing is set here and never reset in this class, so one instance is meant
                // for one open-close cycle.
                IsClosing = true;
                if ((this.PAnimationType == DropDownAnimationType.OnClosing) || (this.PAnimationType == DropDownAnimationType.OnOpeningAndClosing))
                {
                    // The shadow is hidden at once instead of fading with the control, so it is
                    // never visible alone around a half-transparent drop down.
                    if (this.MyShadowDropDown != null) { this.MyShadowDropDown.Opacity = 0; }
                    AnimationState = false;
                    // The fade-out starts from full opacity, whatever alpha the drop down was
                    // shown with.
                    CurrentAnimationStep = 1.0;
                    MyTimer.Start();
                }
                else
                {
                    if (MyRealDropDown != null) { try { MyRealDropDown.Close(); } catch { } }
                }
            }
        }
        /// <summary>
        /// Disposes this instance
        /// </summary>
        public void Dispose()
        {
            // Only the global flag is cleared and the shadow closed; the real drop down, timer,
            // hosts and region are not disposed here.
            KFormManager.IsDropDownEnabled = false;
            try { if (MyShadowDropDown != null) { this.MyShadowDropDown.Close(); } }
            catch { }

        }


        #endregion public routines


        #region events


        /// <summary>
        /// Fires the <see cref="E:DropDownClosed"/> event.
        /// </summary>
        void OnDropDownClosed()
        {
            if (this.DropDownClosed != null) this.DropDownClosed(this, EventArgs.Empty);
        }


        #endregion events


    }
}
