namespace SYSALIN.Controls.Grid.Buttons
{
    #region Using Directives

    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Drawing.Imaging;
    using System.Windows.Forms;
    using SYSALIN.Controls.Grid.Render;

    #endregion

    [ToolboxItem(true)]
    [ToolboxBitmap(typeof(ExButton), "SYSALIN.Controls.Grid.Buttons.ExButton.ico")]
    [DefaultProperty(nameof(Text))]
    public class ExButton : Control, IButtonControl, IRenderSupport
    {
        /// <summary>
        /// Specifies state of a button
        /// </summary>
        public enum State
        {
            None,
            Normal = None,
            Hover,
            HoverSplit,
            Pressed
        }

        private System.ComponentModel.IContainer components;
        State state = State.None;
        Timer tmEnter = new Timer();
        Timer tmLeave = new Timer();
        Image image = null;
        ContentAlignment textAllign = ContentAlignment.MiddleCenter;
        ContentAlignment imageAlign = ContentAlignment.MiddleLeft;
        Size imageSize = new Size(16, 16);
        private ContextMenuStrip contextMenuStrip;
        private bool skipNextOpen;
        private ButtonRendererBase renderer = new OfficeButtonRenderer();
        private Rectangle splitRect = new Rectangle(0, 0, 20, 0);
        private int cornerRadius = 3;
        private MetroScheme metroColorScheme;
        private bool useForeColor;
        private bool isSplitButton;
        private bool drawFocusRect = true;
        private Bitmap greyImage;
        private Padding paddingText = new Padding(4, 4, 4, 4);
        private Point imageOffset = new Point(4, 0);
        private Controls.Common.EnRenderType renderType;
        private bool useMnemonic = true;
        private State oldState;
        private DialogResult dialogResult;
        private double alphaHover;
        private double offsetAlpha = 0.1;

        #region Referenced Events

        /// <summary>
        /// Creates an instance of ExButton
        /// </summary>
        public ExButton()
        {
            InitializeComponent();
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            SetStyle(ControlStyles.ResizeRedraw, true);
            SetStyle(ControlStyles.Selectable, true);
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            SetStyle(ControlStyles.UserPaint, true);

            //Default backcolor
            BackColor = Color.Transparent;
            renderer.Initialize(this, RenderType);
            LicenseCheck.Check();

            tmEnter.Tick += new EventHandler(MouseEnter_Tick);
            tmEnter.Interval = 15;
            tmLeave.Tick += new EventHandler(MouseLeave_Tick);
            tmLeave.Interval = 15;
        }

        private void InitializeComponent()
        {
            this.SuspendLayout();
            // 
            // ButtonEx
            // 
            this.Name = "ButtonEx";
            this.Size = new System.Drawing.Size(100, 23);
            this.Renderer = new OfficeButtonRenderer();
            this.ResumeLayout(false);
        }

        /// <summary>
        /// Determines whether the specified key is a regular input key or a special key that requires preprocessing.
        /// </summary>
        /// <returns>
        /// true if the specified key is a regular input key; otherwise, false.
        /// </returns>
        /// <param name="keyData">One of the <see cref="T:System.Windows.Forms.Keys" /> values. </param>
        protected override bool IsInputKey(Keys keyData)
        {
            if (keyData.Equals(Keys.Space) || keyData.Equals(Keys.Enter))
            {
                return true;
            }
            else
            {
                return IsSplitButton ? (keyData.Equals(Keys.Down) || base.IsInputKey(keyData)) : base.IsInputKey(keyData);
            }
        }

        /// <summary>
        /// Raises the <see cref="E:System.Windows.Forms.Control.KeyDown" /> event.
        /// </summary>
        /// <param name="kevent">A <see cref="T:System.Windows.Forms.KeyEventArgs" /> that contains the event data. </param>
        protected override void OnKeyDown(KeyEventArgs kevent)
        {
            if (IsSplitButton && kevent.KeyCode.Equals(Keys.Down))
            {
                ShowContextMenuStrip();
            }

            if (kevent.KeyCode.Equals(Keys.Space) || kevent.KeyCode.Equals(Keys.Enter))
            {
                if (GetButtonState() != State.Pressed)
                {
                    oldState = GetButtonState();
                    SetButtonState(State.Pressed);
                }

                kevent.Handled = true;
            }
            base.OnKeyDown(kevent);
        }

        /// <summary>
        /// Raises the <see cref="E:System.Windows.Forms.Control.KeyUp" /> event.
        /// </summary>
        /// <param name="e">A <see cref="T:System.Windows.Forms.KeyEventArgs" /> that contains the event data. </param>
        protected override void OnKeyUp(KeyEventArgs e)
        {
            if (GetButtonState() == State.Pressed)
            {
                if (e.KeyCode.Equals(Keys.Space) || e.KeyCode.Equals(Keys.Enter))
                {
                    PerformClick();
                }

                SetButtonState(oldState);
            }
            base.OnKeyUp(e);
        }

        /// <summary>
        /// Gets or sets the panning of the text from each border
        /// </summary>
        public Padding PaddingText
        {
            get { return paddingText; }
            set
            {
                if (paddingText != value)
                {
                    paddingText = value;
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Gets or sets the offset of the image from parent border
        /// </summary>
        public Point ImageOffset
        {
            get { return imageOffset; }
            set
            {
                if (imageOffset != value)
                {
                    imageOffset = value;
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Gets or sets whether the fore-color of the button is used to draw the text
        /// </summary>
        [DefaultValue(false)]
        public bool UseForeColor
        {
            get { return useForeColor; }
            set
            {
                if (useForeColor != value)
                {
                    useForeColor = value;
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Gets or sets whether the button is a split-button
        /// </summary>
        [Description("Gets or sets whether the button is a split-button")]
        public bool IsSplitButton
        {
            get { return isSplitButton; }
            set
            {
                isSplitButton = value;
                Invalidate();
            }
        }

        /// <summary>
        /// Gets or sets whether the focus rect is drawn
        /// </summary>
        [Description("Gets or sets whether the focus rect is drawn")]
        public bool DrawFocusRect
        {
            get { return drawFocusRect; }
            set { drawFocusRect = value; }
        }

        /// <summary>
        /// Gets or sets the corner-radius of the edges
        /// </summary>
        [Description("Gets or sets the corner-radius of the edges")]
        public int CornerRadius
        {
            get { return cornerRadius; }
            set
            {
                cornerRadius = value;
                Invalidate();
            }
        }

        /// <summary>
        /// Gets or sets the type of button-renderer
        /// </summary>
        [DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Content)]
        [Description("Gets or sets the type of button-renderer")]
        [DefaultValue(typeof(OfficeButtonRenderer))]
        public ButtonRendererBase Renderer
        {
            get { return renderer; }
            set
            {
                if (renderer != value)
                {
                    renderer = value;
                    renderer.Initialize(this, RenderType);
                }
            }
        }

        /// <summary>
        /// Gets the context menu.
        /// </summary>
        /// <value>The context menu.</value>
        [DefaultValue(null)]
        [Description("Gets or sets the ContextMenuStrip for the split-button")]
        public ContextMenuStrip ContextMenuStrip
        {
            get { return contextMenuStrip; }
            set
            {
                if (contextMenuStrip != null)
                {
                    contextMenuStrip.Closing -= ContextMenuStrip_Closing;
                    contextMenuStrip.Opening -= ContextMenuStrip_Opening;
                }
                if (value != null)
                {
                    value.Closing += ContextMenuStrip_Closing;
                    value.Opening += ContextMenuStrip_Opening;
                }
                contextMenuStrip = value;
            }
        }

        /// <summary>
        /// Shows the context menu strip.
        /// </summary>
        void ShowContextMenuStrip()
        {
            if (skipNextOpen)
            {
                skipNextOpen = false;
                return;
            }
            if (contextMenuStrip != null)
            {
                contextMenuStrip.Show(this, new Point(0, Height), ToolStripDropDownDirection.BelowRight);
            }
        }

        /// <summary>
        /// Handles the Opening event of the ContextMenuStrip control dropDown.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="System.ComponentModel.CancelEventArgs"/> instance containing the event data.</param>
        void ContextMenuStrip_Opening(object sender, CancelEventArgs e)
        {
        }

        /// <summary>
        /// Handles the Closing event of the ContextMenuStrip control dropDown.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="System.Windows.Forms.ToolStripDropDownClosingEventArgs"/> instance containing the event data.</param>
        void ContextMenuStrip_Closing(object sender, ToolStripDropDownClosingEventArgs e)
        {
            if (e.CloseReason == ToolStripDropDownCloseReason.AppClicked)
            {
                skipNextOpen = splitRect.Contains(PointToClient(Cursor.Position)) && Control.MouseButtons == MouseButtons.Left;
            }
        }

        /// <summary>
        /// Gets or sets the width of the splitbutton
        /// </summary>
        public int SplitButtonWidth
        {
            get { return splitRect.Width; }
            set
            {
                splitRect.Width = value;
                Invalidate();
            }
        }

        /// <summary>
        /// Raises the <see cref="E:System.Windows.Forms.Control.Click" /> event.
        /// </summary>
        /// <param name="e">An <see cref="T:System.EventArgs" /> that contains the event data. </param>
        protected override void OnClick(EventArgs e)
        {
            if (!Enabled) return;
            MouseEventArgs args = e as MouseEventArgs;
            if (args != null)
            {
                // within split rect
                if (IsSplitButton && splitRect.Contains(args.Location))
                {
                    return;
                }
            }

            // do we also assign the dialog-result?
            if (DialogResult != DialogResult.None)
            {
                if (e == EventArgs.Empty || (args != null && args.Button == MouseButtons.Left))
                {
                    // get form...
                    Form form = FindForm();
                    if (form != null)
                    {
                        form.DialogResult = DialogResult;
                    }
                }
            }

            base.OnClick(e);
        }

        /// <summary>
        /// Gets or sets the text associated with this control.
        /// </summary>
        public override string Text
        {
            get { return base.Text; }
            set
            {
                base.Text = value;
                Invalidate();
            }
        }

        /// <summary>
        /// Gets or sets the alignment of the text
        /// </summary>
        [Description("The alignment of the text")]
        [DefaultValue(typeof(ContentAlignment), "MiddleCenter")]
        public ContentAlignment TextAlign
        {
            get { return textAllign; }
            set
            {
                textAllign = value;
                Invalidate();
            }
        }

        /// <summary>
        /// Gets or sets the alignment of the image
        /// </summary>
        [DefaultValue(typeof(ContentAlignment), "MiddleLeft")]
        [Description("The alignment of the image")]
        public ContentAlignment ImageAlign
        {
            get { return imageAlign; }
            set
            {
                imageAlign = value;
            }
        }

        /// <summary>
        /// Gets or sets the image associated with the control
        /// </summary>
        [Description("The displayed image")]
        [DefaultValue(null)]
        public Image Image
        {
            get
            {
                return !Enabled ? greyImage : image;
            }
            set
            {
                if (image != value)
                {
                    image = value;
                    //Create grey-scaled
                    if (image != null)
                    {
                        CreateDisabledImage();
                    }
                    else
                    {
                        greyImage = null;
                    }
                    Invalidate();
                }
            }
        }

        private void CreateDisabledImage()
        {
            greyImage = new Bitmap(image);
            Graphics g = Graphics.FromImage(greyImage);
            ImageAttributes ia = new ImageAttributes();

            float[][] greyMatrix =
                {
                    new float[5] {0.5f, 0.5f, 0.5f, 0, 0},
                    new float[5] {0.5f, 0.5f, 0.5f, 0, 0},
                    new float[5] {0.5f, 0.5f, 0.5f, 0, 0},
                    new float[5] {0, 0, 0, 1, 0},
                    new float[5] {0, 0, 0, 0, 1}
                };
            System.Drawing.Imaging.ColorMatrix cm = new System.Drawing.Imaging.ColorMatrix(greyMatrix);

            ia.SetColorMatrix(cm, System.Drawing.Imaging.ColorMatrixFlag.Default, System.Drawing.Imaging.ColorAdjustType.Bitmap);
            g.DrawImage(greyImage, new Rectangle(0, 0, image.Width, image.Height), 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, ia);
            g.Dispose();
        }

        /// <summary>
        /// Gets the show keyboard's cue's value
        /// </summary>
        protected internal bool ShowKeyboardCuesCore
        {
            get { return ShowKeyboardCues; }
        }

        /// <summary>
        /// Gets or sets whether mnemonic characters are used for this button
        /// </summary>
        [DefaultValue(true)]
        [Description("Gets or sets whether mnemonic characters are used for this button")]
        public bool UseMnemonic
        {
            get { return useMnemonic; }
            set
            {
                useMnemonic = value;
            }
        }

        /// <summary>
        /// Processes a mnemonic character.
        /// </summary>
        /// <returns>
        /// true if the character was processed as a mnemonic by the control; otherwise, false.
        /// </returns>
        /// <param name="charCode">The character to process. </param>
        protected override bool ProcessMnemonic(char charCode)
        {
            if (UseMnemonic && (ModifierKeys & Keys.Alt) == Keys.Alt && Control.IsMnemonic(charCode, this.Text))
            {
                PerformClick();
                return true;
            }

            return false;
        }

        /// <summary>
        /// Paints the background of the control.
        /// </summary>
        /// <param name="pevent">A <see cref="T:System.Windows.Forms.PaintEventArgs" /> that contains the event data.</param>
        protected override void OnPaintBackground(PaintEventArgs pevent)
        {
            base.OnPaintBackground(pevent);
        }

        /// <summary>
        /// Resizes this instance.
        /// </summary>
        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            splitRect.X = Width - splitRect.Width;
            splitRect.Height = Height;
        }

        /// <summary>
        /// Raises the <see cref="E:System.Windows.Forms.Control.Paint" /> event.
        /// </summary>
        /// <param name="e">A <see cref="T:System.Windows.Forms.PaintEventArgs" /> that contains the event data.</param>
        protected override void OnPaint(PaintEventArgs e)
        {
            // Draw raw background, peaking behind
            renderer.DrawBackground(e.Graphics, ClientRectangle, state, alphaHover, CornerRadius);

            renderer.DrawBorder(e.Graphics, ClientRectangle, state, alphaHover, CornerRadius);

            // Draw image
            if (Image != null)
                renderer.DrawImage(e.Graphics, Image, ImageSize, Width, Height, ImageAlign, ImageOffset, alphaHover);


            if (IsSplitButton)
            {
                // draw split-area
                renderer.DrawSplitArea(e.Graphics, splitRect, alphaHover, state);
            }

            Rectangle text = ClientRectangle;
            text.X += paddingText.Left;
            text.Y += paddingText.Top;
            text.Width -= paddingText.Left + paddingText.Right;
            text.Height -= paddingText.Top + paddingText.Bottom;

            if (IsSplitButton)
            {
                text.Width -= splitRect.Width;
            }

            if (image != null)
            {
                if (TextAlign == ContentAlignment.BottomLeft || TextAlign == ContentAlignment.MiddleLeft || TextAlign == ContentAlignment.TopLeft)
                {
                    text.X += ImageSize.Width;
                    text.X += paddingText.Left;
                    text.Width -= ImageSize.Width;
                    text.Width -= paddingText.Left;
                }

            }
            Color foreColor = UseForeColor ? ForeColor : Color.Empty;
            // Draw text
            renderer.DrawText(e.Graphics, Text, Font, foreColor, TextAlign, text, alphaHover, Enabled, state);

            // Draw focus
            if (DrawFocusRect && Focused)
            {
                Rectangle focus = ClientRectangle;
                focus.Inflate(-2, -2);
                ControlPaint.DrawFocusRectangle(e.Graphics, focus);
            }
        }

        /// <summary>
        /// Raises the <see cref="E:System.Windows.Forms.Control.GotFocus" /> event.
        /// </summary>
        /// <param name="e">An <see cref="T:System.EventArgs"/> that contains the event data.</param>
        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            Invalidate();
        }

        /// <summary>
        /// Raises the <see cref="E:System.Windows.Forms.Control.LostFocus" /> event.
        /// </summary>
        /// <param name="e">An <see cref="T:System.EventArgs"/> that contains the event data.</param>
        protected override void OnLostFocus(EventArgs e)
        {
            base.OnLostFocus(e);
            Invalidate();
        }

        /// <summary>
        /// Gets the state of the button
        /// </summary>
        public State GetButtonState()
        {
            return state;
        }

        /// <summary>
        /// Sets the state of the button and invalidates it
        /// </summary>
        /// <param name="state">new state</param>
        private void SetButtonState(State state)
        {
            this.state = state;
            Invalidate();
        }

        /// <summary>
        /// Gets or sets the metro scheme.
        /// </summary>
        /// <value>The metro scheme.</value>
        public MetroScheme MetroColorScheme
        {
            get
            {
                return metroColorScheme;
            }
            set
            {
                metroColorScheme = value;
                if (renderer is MetroButtonRenderer)
                {
                    (renderer as MetroButtonRenderer).ApplyColorScheme(metroColorScheme);
                }
            }
        }

        public Controls.Common.EnRenderType RenderType
        {
            get => renderType;
            set
            {
                renderType = value;
                switch (renderType)
                {
                    case SYSALIN.Controls.Common.EnRenderType.Office2007:
                    case SYSALIN.Controls.Common.EnRenderType.Office2010:
                    case SYSALIN.Controls.Common.EnRenderType.Office2010Light:
                        Renderer = new OfficeButtonRenderer();
                        break;
                    case SYSALIN.Controls.Common.EnRenderType.Metro:
                        Renderer = new MetroButtonRenderer();
                        (renderer as MetroButtonRenderer).ApplyColorScheme(MetroColorScheme);
                        break;
                }
                Invalidate();
            }
        }

        /// <summary>
        /// Gets or sets the size of the image.
        /// </summary>
        /// <value>The size of the image.</value>
        public Size ImageSize
        {
            get { return imageSize; }
            set
            {
                imageSize = value;
                Invalidate();
            }
        }

        /// <summary>
        /// Raises the <see cref="E:System.Windows.Forms.Control.MouseDown" /> event.
        /// </summary>
        /// <param name="e">A <see cref="T:System.Windows.Forms.MouseEventArgs"/> that contains the event data.</param>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Focus();
            if (IsSplitButton && splitRect.Contains(e.Location) && e.Button == MouseButtons.Left)
            {
                ShowContextMenuStrip();
                return;
            }
            oldState = state;
            SetButtonState(State.Pressed);
        }

        /// <summary>
        /// Raises the <see cref="E:System.Windows.Forms.Control.MouseUp" /> event.
        /// </summary>
        /// <param name="e">A <see cref="T:System.Windows.Forms.MouseEventArgs"/> that contains the event data.</param>
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (!ClientRectangle.Contains(e.Location))
            {
                alphaHover = 0;
            }
            SetButtonState(oldState);
        }

        /// <summary>
        /// Sets the hover state and starts fading in.
        /// </summary>
        private void EnterButton()
        {
            state = State.Hover;
            oldState = State.Hover;
            tmLeave.Stop();
            tmEnter.Start();
        }

        /// <summary>
        /// Clears the hover state and starts fading out.
        /// </summary>
        private void LeaveButton()
        {
            state = State.None;
            oldState = State.None;
            tmEnter.Stop();
            tmLeave.Start();
        }

        /// <summary>
        /// Raises the <see cref="E:System.Windows.Forms.Control.MouseEnter" /> event.
        /// </summary>
        /// <param name="e">An <see cref="T:System.EventArgs" /> that contains the event data.</param>
        protected override void OnMouseEnter(EventArgs e)
        {
            base.OnMouseEnter(e);
            EnterButton();
        }

        /// <summary>
        /// Raises the <see cref="E:System.Windows.Forms.Control.MouseLeave" /> event.
        /// </summary>
        /// <param name="e">An <see cref="T:System.EventArgs" /> that contains the event data.</param>
        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            LeaveButton();
        }

        /// <summary>
        /// Raises the <see cref="E:System.Windows.Forms.Control.MouseMove" /> event.
        /// </summary>
        /// <param name="e">A <see cref="T:System.Windows.Forms.MouseEventArgs"/> that contains the event data.</param>
        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (IsSplitButton)
            {
                if (splitRect.Contains(e.Location))
                {
                    if (state == State.Hover)
                    {
                        LeaveButton();
                        state = State.HoverSplit;
                    }
                }
                else
                {
                    if (state == State.HoverSplit)
                    {
                        EnterButton();
                    }
                }
            }
        }

        #endregion

        private void MouseEnter_Tick(object sender, EventArgs e)
        {
            if (alphaHover + offsetAlpha >= 1)
            {
                alphaHover = 1;
                tmEnter.Stop();
            }
            else
                alphaHover += offsetAlpha;

            Invalidate();
        }

        private void MouseLeave_Tick(object sender, EventArgs e)
        {
            if (alphaHover - offsetAlpha <= 0)
            {
                alphaHover = 0;
                tmLeave.Stop();
            }
            else
                alphaHover -= offsetAlpha;

            Invalidate();
        }


        #region IButtonControl Implementation

        /// <summary>
        /// Gets or sets the dialog result.
        /// </summary>
        /// <value>The dialog result.</value>
        public DialogResult DialogResult
        {
            get { return dialogResult; }
            set
            {
                dialogResult = value;
            }
        }

        /// <summary>
        /// Notifies the button of its default status.
        /// </summary>
        /// <param name="value">if set to <c>true</c> [value].</param>
        public void NotifyDefault(bool value)
        {
        }

        /// <summary>
        /// Performs the click action on the button.
        /// </summary>
        public void PerformClick()
        {
            OnClick(EventArgs.Empty);
        }

        #endregion
    }
}
