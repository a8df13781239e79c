using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Diagnostics;
using SYSALIN.Controls.Grid.Images;

namespace SYSALIN.Controls.Grid.Buttons
{
    /// <summary>
    /// A focusable, user-painted link control. Mouse clicks and Space or Return raise Click, and
    /// Url is handed to Process.Start when NavigateToUrl is true.
    /// </summary>
    [
    DefaultProperty("Text"),
    ToolboxItem(true)
    ]
    public class ExHyperlink : Control
    {
        #region declare fields

        private System.ComponentModel.IContainer components;

        private HyperlinkDescription linkDescription = new HyperlinkDescription();

        private string url = "";
        private LinkState state;

        /// <summary>
        /// A greyed copy of Image, rebuilt whenever a new non-null Image is assigned. The Image
        /// getter returns it while the control is disabled.
        /// </summary>
        private Bitmap greyImage;

        private bool drawFocusRect = true;
        /// <summary>
        /// The state to restore when a press ends. It is captured on mouse down or on the first
        /// Space/Return key down.
        /// </summary>
        private LinkState oldState = LinkState.None;

        private bool hover = false;

        #endregion

        #region constructor


        public ExHyperlink()
        {
            InitializeComponent();

            // UserPaint with AllPaintingInWmPaint and double buffering lets OnPaint draw
            // everything in one pass without flicker.
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            SetStyle(ControlStyles.ResizeRedraw, true);
            SetStyle(ControlStyles.Selectable, true);
            // This style must be set before BackColor is made Transparent below, or setting the
            // transparent colour throws.
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            SetStyle(ControlStyles.UserPaint, true);

            this.BackColor = Color.Transparent;

            LicenseCheck.Check();
            
        }

        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.Name = "ExHyperlink";
            this.Size = new Size(100, 23);
            this.ResumeLayout(false);
        }

        #endregion
        #region override protected methods
        protected override bool IsInputKey(Keys keyData)
        {
            // Space and Return are claimed as input keys so OnKeyDown receives them instead of the
            // form treating them as dialog keys.
            if (keyData.Equals(Keys.Space) || keyData.Equals(Keys.Return))
                return true;
            if (keyData.Equals(Keys.Down))
                return true;
            return base.IsInputKey(keyData);
        }

        protected override void OnKeyDown(KeyEventArgs kevent)
        {
            if (kevent.KeyCode.Equals(Keys.Space) || kevent.KeyCode.Equals(Keys.Return))
            {
                // A held key repeats KeyDown. Without this check oldState would become Pressed,
                // and the link would stay pressed after release.
                if (this.GetButtonState() != LinkState.Pressed)
                {
                    this.oldState = this.GetButtonState();
                    this.SetButtonState(LinkState.Pressed);
                }
                kevent.Handled = true;
            }
            base.OnKeyDown(kevent);
        }

        protected override void OnKeyUp(KeyEventArgs e)
        {
            // Only a release that follows a press clicks, and only for Space or Return. Releasing
            // any other key while pressed still restores the earlier state.
            if (this.GetButtonState() == LinkState.Pressed)
            {
                if (e.KeyCode.Equals(Keys.Space) || e.KeyCode.Equals(Keys.Return))
                    PerformClick();
                this.SetButtonState(this.oldState);
            }
            base.OnKeyUp(e);
        }
        #endregion

        #region properties

        /// <summary>
        /// Gets or sets the url to open when the label is clicked.
        /// </summary>
        public string Url
        {
            get { return this.url; }
            set { this.url = value; }
        }


        /// <summary>
        /// Gets or sets whether the label should wrap its text
        /// </summary>
        public bool WordWrap
        {
            get { return linkDescription.WordWrap; }
            set
            {
                if (this.linkDescription.WordWrap != value)
                {
                    this.linkDescription.WordWrap = value;
                    this.Invalidate();
                }
            }
        }


        /// <summary>
        /// Determines if and when the link is underlined.
        /// </summary>
        public EnLinkUnderline LinkUnderline
        {
            get { return this.linkDescription.LinkUnderline; }
            set
            {
                if (this.linkDescription.LinkUnderline != value)
                {
                    this.linkDescription.LinkUnderline = value;
                    this.Invalidate();
                }
            }
        }

        /// <summary>
        /// The color of the displayed text
        /// </summary>
        public Color LinkColor
        {
            get { return this.linkDescription.LinkColor; }
            set
            {
                if (this.linkDescription.LinkColor != value)
                {
                    this.linkDescription.LinkColor = value;
                    this.Invalidate();
                }
            }
        }

        /// <summary>
        /// The color of the text when the mouse is over the link
        /// </summary>
        public Color LinkColorHover
        {
            get { return this.linkDescription.LinkColorHover; }
            set { this.linkDescription.LinkColorHover = value; }
        }

        /// <summary>
        /// The color of the text when the link has been visited
        /// </summary>
        public Color LinkColorVisited
        {
            get { return this.linkDescription.LinkColorVisited; }
            set
            {
                if (this.linkDescription.LinkColorVisited != value)
                {
                    this.linkDescription.LinkColorVisited = value;
                    this.Invalidate();
                }
            }
        }
        /// <summary>
        /// TRUE to show LinkColorVisited color (indicating the user has been there already); FALSE will do nothing.
        /// </summary>
        public bool LinkVisited
        {
            get { return this.linkDescription.LinkVisited; }
            set
            {
                if (this.linkDescription.LinkVisited != value)
                {
                    this.linkDescription.LinkVisited = value;
                    this.Invalidate();
                }
            }
        }

        /// <summary>
        /// If this is set to True, the default action of a LinkClicked event is to open the hyperlink 
        /// destination in a new window. If it is False, clicking the LinkLabel will simply raise the LinkClicked event.
        /// </summary>
        public bool NavigateToUrl
        {
            get { return this.linkDescription.NavigateToUrl; }
            set { this.linkDescription.NavigateToUrl = value; }
        }



        /// <summary>
        /// The padding between the control border and the displayed text
        /// </summary>
        public Padding PaddingText
        {
            get { return this.linkDescription.PaddingText; }
            set
            {
                if (this.linkDescription.PaddingText != value)
                {
                    this.linkDescription.PaddingText = value;
                    this.Invalidate();
                }
            }
        }


        /// <summary>
        /// Gets or sets the offset of the image
        /// </summary>
        public Point ImageOffset
        {
            get { return this.linkDescription.ImageOffset; }
            set
            {
                if (this.linkDescription.ImageOffset != value)
                {
                    this.linkDescription.ImageOffset = value;
                    this.Invalidate();
                }
            }
        }


        [Description("Gets or sets whether the focus rect is drawn")]
        public bool DrawFocusRect
        {
            get { return this.drawFocusRect; }
            set
            {
                if (this.drawFocusRect != value)
                {
                    this.drawFocusRect = value;
                    this.Invalidate();
                }
            }
        }


        #endregion properties

        #region overriden methods

        /// <summary>
        /// In addtion to raising the event if the mouse button was released over the
        /// control, the method will also open the specified URL in a new browser
        /// window if the NavigateToUrl is true.
        /// </summary>
        /// <param name="e">The event parameters</param>
        protected override void OnClick(EventArgs e)
        {
            // A disabled control neither raises Click nor navigates, and this also covers
            // PerformClick.
            if (!this.Enabled)
                return;
            base.OnClick(e);

            // This runs after Click handlers, and Url is passed to Process.Start unchanged.
            if (NavigateToUrl)
                Process.Start(Url);
        }

        /// <summary>
        /// Gets or sets the text of the control
        /// </summary>
        public override string Text
        {
            get
            {
                return base.Text;
            }
            set
            {
                base.Text = value;
                // linkDescription keeps its own copy of the text for painting, so both must be
                // set.
                this.linkDescription.Text = value;
                this.Invalidate();
            }
        }


        /// <summary>
        /// Gets or sets the displayed image
        /// </summary>
        [DefaultValue(null), Description("The displayed image")]
        public Image Image
        {
            get
            {
                // While disabled, the getter yields the grey copy rather than the stored image.
                if (Enabled)
                    return this.linkDescription.Image;
                return greyImage;
            }
            set
            {
                // The grey copy is rebuilt only when the reference changes, so assigning the same
                // instance again does nothing.
                if (this.linkDescription.Image != value)
                {
                    this.linkDescription.Image = value;
                    if (this.linkDescription.Image != null)
                        this.CreateDisabledImage();
                    else
                        this.greyImage = null;
                    this.Invalidate();
                }
            }
        }

        /// <summary>
        /// Each colour channel becomes half the sum of red, green and blue, clamped at 255, while
        /// alpha is kept. For example, (200, 100, 50) becomes 175 in all three channels.
        /// </summary>
        private void CreateDisabledImage()
        {
            this.greyImage = new Bitmap(this.linkDescription.Image);
            Graphics g = Graphics.FromImage(this.greyImage);
            System.Drawing.Imaging.ImageAttributes ia = new System.Drawing.Imaging.ImageAttributes();
            float[][] colorMatrixElements ={
											   new float[] {.5f,  .5f,  .5f,  0,  0},
											   new float[] {.5f,  .5f,  .5f,  0,  0},
											   new float[] {.5f,  .5f,  .5f,  0,  0},
											   new float[] {0,  0,  0,  1,  0},
											   new float[] {0,  0,  0,  0,  1}
										   };

            // create a color matrix object  
            System.Drawing.Imaging.ColorMatrix colorMatrix = new System.Drawing.Imaging.ColorMatrix(colorMatrixElements);

            ia.SetColorMatrix(colorMatrix, System.Drawing.Imaging.ColorMatrixFlag.Default, System.Drawing.Imaging.ColorAdjustType.Bitmap);

            // The copy is drawn onto itself through the matrix, with source and destination
            // covering the full image in pixels.
            g.DrawImage(this.greyImage,
                new Rectangle(0, 0, this.Image.Width, this.Image.Height),
                  0, 0, this.Image.Width, this.Image.Height, System.Drawing.GraphicsUnit.Pixel, ia);
            g.Dispose();
        }

        /// <summary>
        /// Fills the LinkLabel client area with backgound
        /// </summary>
        /// <param name="pevent">Paint event arguments</param>
        protected override void OnPaintBackground(PaintEventArgs pevent)
        {
            base.OnPaintBackground(pevent);
        }

        /// <summary>
        /// Paints the link text and image
        /// </summary>
        /// <param name="e">Paint event arguments</param>
        protected override void OnPaint(PaintEventArgs e)
        {
            // bounds for the link text
            Rectangle bounds = this.ClientRectangle;
            // Padding shrinks the text area on every side. For example, a 100x23 client with
            // padding 2 all round leaves 96x19 starting at (2,2).
            bounds.X += this.PaddingText.Left;
            bounds.Y += this.PaddingText.Top;
            bounds.Width -= (this.PaddingText.Left + this.PaddingText.Right);
            bounds.Height -= (this.PaddingText.Top + this.PaddingText.Bottom);

            // adjust link text bounds to match the displayed image
            if (this.Image != null)
            {
                // With an image, the text moves right by the image width plus the left padding
                // again. For example, padding 2 and a 16-wide image put the text at X = 2 + 16 + 2
                // = 20.
                bounds.X += this.ImageSize.Width;
                bounds.X += this.PaddingText.Left;
                bounds.Width -= this.ImageSize.Width;
                bounds.Width -= this.PaddingText.Left;
                int x = this.ImageOffset.X;
                int y = this.ImageOffset.Y;

                // The image is centred in the full control height and then shifted by ImageOffset.
                // For example, height 23 and image height 16 give Y = offset.Y + 11 - 8 = offset.Y
                // + 3.
                this.linkDescription.BoundsImage = new Rectangle(x, y + (this.Height / 2 - this.ImageSize.Height / 2), this.ImageSize.Width, this.ImageSize.Height);
            }
            else
                this.linkDescription.BoundsImage = Rectangle.Empty;

            // update link text bounds. This will also draw the image
            this.linkDescription.Bounds = bounds;

            // paint the link text
            HyperLinkPainter.Paint(e.Graphics, this.linkDescription, this.hover, StringAlignment.Near);
            if (this.DrawFocusRect && this.Focused)
            {
                Rectangle focusRect = this.ClientRectangle;
                // The focus rectangle sits 2 pixels inside the client edge.
                focusRect.Inflate(-2, -2);
                ControlPaint.DrawFocusRectangle(e.Graphics, focusRect);
            }
        }

        protected override void OnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);
            // Hovering changes only the cursor and the hover flag passed to the painter; state is
            // left alone.
            this.Cursor = Cursors.Hand;
            this.hover = true;
            this.Invalidate();

        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            this.Cursor = Cursors.Default;
            this.hover = false;
            this.Invalidate();

        }

        /// <summary>
        /// Gets or sets the font of the link text
        /// </summary>
        public override System.Drawing.Font Font
        {
            get
            {
                return base.Font;
            }
            set
            {
                base.Font = value;
                // LinkFont is what the painter receives, so the font is mirrored into
                // linkDescription.
                this.linkDescription.LinkFont = value;
            }
        }
        #endregion


        /// <summary>
        /// Updates the display when focus in this control is acquired.
        /// </summary>
        /// <param name="e">Event arguments</param>
        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            //Force a repaint
            Invalidate();
        }


        /// <summary>
        /// Updates the display when focus in this control is lost.
        /// </summary>
        /// <param name="e">Event arguments</param>
        protected override void OnLostFocus(EventArgs e)
        {

            base.OnLostFocus(e);

            // force a repaint
            Invalidate();
        }

        public LinkState GetButtonState()
        {
            return state;
        }
        private void SetButtonState(LinkState state)
        {
            this.state = state;
            Invalidate();
        }


        public Size ImageSize
        {
            get { return linkDescription.ImageSize; }
            set
            {
                linkDescription.ImageSize = value;
                Invalidate();
            }
        }

        #region MouseHandling        
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            // Pressing takes focus, so the focus rectangle and key handling follow the mouse.
            Focus();
            oldState = state;
            SetButtonState(LinkState.Pressed);
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            // Mouse up only restores the state. Click itself comes from Control's standard mouse
            // handling.
            SetButtonState(oldState);
        }

        #endregion

        #region public methods

        /// <summary>
        /// Emulates a click event
        /// </summary>
        public void PerformClick()
        {
            // This goes through OnClick, so the Enabled check and navigation apply exactly as for
            // a real click.
            this.OnClick(new EventArgs());
        }
        #endregion

        public enum LinkState
        {
            None,
            Hover,
            Pressed,
        }
    }
}
