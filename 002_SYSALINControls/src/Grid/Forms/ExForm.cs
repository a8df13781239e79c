/*
 * A WinForms form that paints its own caption bar, border, icon, caption text and close, minimize
 * and maximize buttons in the non-client area, using one of several color and image themes.
 * WndProc intercepts window messages. Size, show and position messages reshape the window through
 * SetRegion and recompute button rectangles through CalculateButtonsBounds. Non-client paint
 * requests go to PaintNonClientArea, which composes the frame in a reusable off-screen buffer and
 * copies it to the window DC, clipped to the frame area. Non-client mouse messages move buttons
 * between hovered and pressed and act on release. The fields pressedButton, hoveredButton and
 * cornerRadius tie these paths together.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.ComponentModel;
using SYSALIN.Controls.Grid.Util;
using SYSALIN.Controls.Grid.Render;
using SYSALIN.Controls.Grid.Properties;

using SYSALIN.Controls.Common;

namespace SYSALIN.Controls.Grid.Forms
{
    public class ExForm : System.Windows.Forms.Form, SYSALIN.Controls.Grid.Render.IRenderSupport
    {
        #region resources
        /// <summary>
        /// Returned by MaxTopOffSet for maximized non-Metro windows; because it is 0, only Metro
        /// windows push caption contents down by 1 pixel when maximized.
        /// </summary>
        const int MAXIMIZE_TOP_OFFSET = 0;
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Set from the wParam of WM_ACTIVATE and WM_ACTIVATEAPP, where a nonzero value means the
        /// window or the application is being activated.
        /// </summary>
        private bool active;
        /// <summary>
        /// Comes from BufferedGraphicsManager.Current; PaintNonClientArea allocates
        /// bufferedGraphics from it and keeps that buffer until the window size differs from
        /// currentSize.
        /// </summary>
        readonly BufferedGraphicsContext bufferedGC;
        private BufferedGraphics bufferedGraphics;
        private Size currentSize;

        /// <summary>
        /// Shared by SetRegion and DrawBorder so that the window outline and the painted border
        /// round the same corners; the RenderType setter resets it to 2 and ApplyMetroScheme sets
        /// it to 0.
        /// </summary>
        int cornerRadius = 2;

        /// <summary>
        /// Each button keeps its Bounds in window coordinates plus Pressed and Hovered flags;
        /// maxButton doubles as the restore button, and only its image set changes with
        /// WindowState.
        /// </summary>
        protected WindowButton closeButton = new WindowButton();
        protected WindowButton minButton = new WindowButton();
        protected WindowButton maxButton = new WindowButton();

        /// <summary>
        /// These defaults are overwritten by CalculateButtonsBounds on every layout, according to
        /// render type and border style.
        /// </summary>
        int buttonWidth = 35;
        int buttonHeight = 21;
        int buttonsTop = 4;

        /// <summary>
        /// pressedButton is the button that took WM_NCLBUTTONDOWN and stays set until release or
        /// until MouseMoveNonClientArea finds the left button up; hoveredButton tracks the button
        /// under the cursor while nothing is pressed.
        /// </summary>
        WindowButton pressedButton = null;
        WindowButton hoveredButton = null;

        /// <summary>
        /// The RenderType setter and the Metro helpers write these fields directly instead of going
        /// through the property setters, so one theme switch repaints once rather than once per
        /// color.
        /// </summary>
        Color borderColor;
        Color textColor;
        Color captionColor;
        Color captionGradientColor;
        Color captionLineColor;

        /// <summary>
        /// Only read when renderType is Metro. ApplyMetroScheme has no case for Custom, so a Metro
        /// form with Custom gets square corners but keeps whatever colors and images it already
        /// had.
        /// </summary>
        MetroScheme metroColor = MetroScheme.Custom;
        EnRenderType renderType;


        #region Buttons Images
        /// <summary>
        /// A null image field makes the matching public getter fall back to, and store, the Office
        /// 2007 resource.
        /// </summary>
        Image closeButtonImg;
        Image closeButtonHover;
        Image closeButtonPressed;

        Image minButtonImg;
        Image minButtonHover;
        Image minButtonPressed;

        Image maxButtonImg;
        Image maxButtonHover;
        Image maxButtonPressed;

        Image resButtonImg;
        Image resButtonHover;
        Image resButtonPressed;
        #endregion

        #endregion
        #region Component Designer
        /// <summary>
        /// Disposes designer-created components when called from Dispose(), then lets the base form
        /// release the window.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// ControlBox = false hides the system menu and the standard caption buttons; the custom
        /// buttons drawn by this class take their place. The BackColor set here is replaced when
        /// the constructor assigns RenderType.
        /// </summary>
        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(194)))), ((int)(((byte)(217)))), ((int)(((byte)(247)))));
            this.ClientSize = new System.Drawing.Size(403, 254);
            this.ControlBox = false;
            this.Name = "ExForm";
            this.ResumeLayout(false);

        }
        #endregion

        /// <summary>
        /// InitializeComponent must run first, because the RenderType assignment at the end
        /// overwrites its BackColor and fills every color field, image field and button rectangle
        /// before any paint.
        /// </summary>
        public ExForm()
        {
            InitializeComponent();
            this.SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            // Stops the window from shrinking below 200x200 pixels, which keeps room for the
            // caption and the row of buttons.
            MinimumSize = new Size(200, 200);
            bufferedGC = BufferedGraphicsManager.Current;
            bufferedGraphics = null;
            currentSize = Size.Empty;
            RenderType = EnRenderType.Office2007;
        }

        /// <summary>
        /// Centering runs after base.OnLoad so that it sees the size and state the form ends up
        /// with after loading.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            ApplyStartupPosition();
        }

        /// <summary>
        /// Only a window in Normal state is repositioned; minimized or maximized windows return at
        /// once. Any StartPosition other than CenterScreen or CenterParent leaves the position as
        /// it is.
        /// </summary>
        private void ApplyStartupPosition()
        {
            if (this.WindowState != FormWindowState.Normal)
            {
                return;
            }

            if (this.StartPosition == FormStartPosition.CenterScreen)
            {
                CenterToScreen();
            }
            else if (this.StartPosition == FormStartPosition.CenterParent)
            {
                CenterToParent();
            }
        }

        #region Colors
        /// <summary>
        /// Each color setter stores the value, repaints the frame at once through
        /// PaintNonClientArea and invalidates the client area. A later RenderType assignment
        /// overwrites every color set this way.
        /// </summary>
        [Category("Color")]
        public Color BorderColor
        {
            get
            {
                return borderColor;
            }
            set
            {
                borderColor = value;
                PaintNonClientArea();
                Invalidate();
            }
        }

        [Category("Color")]
        public Color TextColor
        {
            get
            {
                return textColor;
            }
            set
            {
                textColor = value;
                PaintNonClientArea();
                Invalidate();
            }
        }

        [Category("Color")]
        public Color CaptionColor
        {
            get
            {
                return captionColor;
            }
            set
            {
                captionColor = value;
                PaintNonClientArea();
                Invalidate();
            }
        }

        [Category("Color")]
        public Color CaptionGradientColor
        {
            get
            {
                return captionGradientColor;
            }
            set
            {
                captionGradientColor = value;
                PaintNonClientArea();
                Invalidate();
            }
        }

        [Category("Color")]
        public Color CaptionLineColor
        {
            get
            {
                return captionLineColor;
            }
            set
            {
                captionLineColor = value;
                PaintNonClientArea();
                Invalidate();
            }
        }
        #endregion
        #region Rendering
        /// <summary>
        /// The value is always stored but applied only while renderType is Metro; otherwise it
        /// takes effect the next time RenderType is set to Metro.
        /// </summary>
        [Category("Rendering")]
        public MetroScheme MetroColorScheme
        {
            get { return metroColor; }
            set
            {
                metroColor = value;
                if (renderType == EnRenderType.Metro)
                {
                    ApplyMetroScheme();
                    PaintNonClientArea();
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Switching theme replaces colors and all twelve button images in one step. Unlike the
        /// color setters, it also recomputes button bounds, because Metro uses different button
        /// sizes.
        /// </summary>
        [Category("Rendering")]
        [DefaultValue(EnRenderType.Office2007)]
        public EnRenderType RenderType
        {
            get { return renderType; }
            set
            {
                renderType = value;
                // Reset before branching so that leaving Metro, which sets 0, brings back the
                // rounded corners. The window region only picks up the new radius on the next
                // SetRegion call, which happens on size, show or position messages.
                cornerRadius = 2;
                if (value == EnRenderType.Office2007)
                {
                    // BackColor goes through the Form property, which repaints the client area;
                    // the other colors are plain fields read only by the non-client painting code.
                    BackColor = Color.FromArgb(195, 215, 245);
                    borderColor = Color.FromArgb(65, 89, 117);
                    textColor = Color.MidnightBlue;
                    captionColor = Color.FromArgb(222, 235, 252);
                    captionGradientColor = Color.FromArgb(205, 223, 247);
                    captionLineColor = Color.FromArgb(180, 205, 234);

                    closeButtonImg = Resources.CloseBtn2007;
                    closeButtonHover = Resources.CloseBtn2007_Hover;
                    closeButtonPressed = Resources.CloseBtn2007_Pressed;

                    minButtonImg = Resources.MinBtn2007;
                    minButtonHover = Resources.MinBtn2007_Hover;
                    minButtonPressed = Resources.MinBtn2007_Pressed;

                    maxButtonImg = Resources.MaxBtn2007;
                    maxButtonHover = Resources.MaxBtn2007_Hover;
                    maxButtonPressed = Resources.MaxBtn2007_Pressed;

                    resButtonImg = Resources.ResBtn2007;
                    resButtonHover = Resources.ResBtn2007_Hover;
                    resButtonPressed = Resources.ResBtn2007_Pressed;
                }
                else if (value == EnRenderType.Office2010)
                {
                    BackColor = Color.FromArgb(125, 125, 125);
                    borderColor = Color.FromArgb(45, 45, 45);
                    textColor = Color.White;
                    captionColor = Color.FromArgb(64, 68, 78);
                    captionGradientColor = Color.FromArgb(45, 45, 45);
                    captionLineColor = Color.FromArgb(33, 33, 33);

                    closeButtonImg = Resources.CloseBtn2010;
                    closeButtonHover = Resources.CloseBtn2010_Hover;
                    closeButtonPressed = Resources.CloseBtn2010_Pressed;

                    minButtonImg = Resources.MinBtn2010;
                    minButtonHover = Resources.MinBtn2010_Hover;
                    minButtonPressed = Resources.MinBtn2010_Pressed;

                    maxButtonImg = Resources.MaxBtn2010;
                    maxButtonHover = Resources.MaxBtn2010_Hover;
                    maxButtonPressed = Resources.MaxBtn2010_Pressed;

                    resButtonImg = Resources.ResBtn2010;
                    resButtonHover = Resources.ResBtn2010_Hover;
                    resButtonPressed = Resources.ResBtn2010_Pressed;
                }
                else if (value == EnRenderType.Office2010Light)
                {
                    BackColor = Color.FromArgb(222, 222, 222);
                    borderColor = Color.FromArgb(45, 45, 45);
                    textColor = Color.FromArgb(33, 33, 33);
                    captionColor = Color.FromArgb(222, 222, 222);
                    captionGradientColor = Color.FromArgb(222, 222, 222);
                    captionLineColor = Color.FromArgb(222, 222, 222);

                    closeButtonImg = Resources.CloseBtn2010Light;
                    closeButtonHover = Resources.CloseBtn2010Light_Hover;
                    closeButtonPressed = Resources.CloseBtn2010Light_Pressed;

                    minButtonImg = Resources.MinBtn2010Light;
                    minButtonHover = Resources.MinBtn2010Light_Hover;
                    minButtonPressed = Resources.MinBtn2010Light_Pressed;

                    maxButtonImg = Resources.MaxBtn2010Light;
                    maxButtonHover = Resources.MaxBtn2010Light_Hover;
                    maxButtonPressed = Resources.MaxBtn2010Light_Pressed;

                    resButtonImg = Resources.ResBtn2010Light;
                    resButtonHover = Resources.ResBtn2010Light_Hover;
                    resButtonPressed = Resources.ResBtn2010Light_Pressed;
                }
                else if (value == EnRenderType.Metro)
                {
                    // Metro colors depend on metroColor, so this branch delegates to
                    // ApplyMetroScheme.
                    ApplyMetroScheme();
                }
                // Recompute bounds before painting, because the new theme may change button width,
                // height and top.
                CalculateButtonsBounds();
                Invalidate();
                PaintNonClientArea();
            }
        }

        /// <summary>
        /// Square corners for every Metro scheme. Orange, Blue and Red share the dark-on-light
        /// image set and differ only in border and background color. Black uses the light-on-dark
        /// images and gray text. A scheme with no case here changes nothing but the radius.
        /// </summary>
        private void ApplyMetroScheme()
        {
            cornerRadius = 0;
            switch (metroColor)
            {
                case MetroScheme.Orange:
                    {
                        //Orange Theme
                        borderColor = Color.FromArgb(250, 145, 75);
                        // The caption, gradient and line colors are all made equal to the
                        // background, so the caption looks like one flat bar with no visible
                        // gradient or separator.
                        SetMetroDefaultValues(Color.White);
                        SetMetroDefaulButtons();
                        break;
                    }
                case MetroScheme.Blue:
                    {
                        borderColor = Color.RoyalBlue;
                        SetMetroDefaultValues(Color.WhiteSmoke);
                        SetMetroDefaulButtons();
                        break;
                    }
                case MetroScheme.Red:
                    {
                        borderColor = Color.DarkRed;
                        SetMetroDefaultValues(Color.WhiteSmoke);
                        SetMetroDefaulButtons();
                        break;
                    }
                case MetroScheme.Black:
                    {
                        // Black sets every color by hand instead of calling SetMetroDefaultValues,
                        // because its text has to be light gray on black.
                        BackColor = Color.Black;
                        borderColor = Color.FromArgb(188, 188, 188);
                        captionColor = Color.Black;
                        captionGradientColor = Color.Black;
                        captionLineColor = Color.Black;
                        textColor = Color.FromArgb(188, 188, 188);

                        //buttons bitmaps

                        minButtonImg = Resources.MinButtonLightGrey;
                        minButtonHover = Resources.MinButtonWhite;
                        minButtonPressed = Resources.MinButtonGrey;

                        maxButtonImg = Resources.MaxButtonLightGray;
                        maxButtonHover = Resources.MaxButtonWhite;
                        maxButtonPressed = Resources.MaxButtonGrey;

                        closeButtonImg = Resources.CloseButtonLightGrey;
                        closeButtonHover = Resources.CloseButtonWhite;
                        closeButtonPressed = Resources.CloseButtonGrey;

                        resButtonImg = Resources.ResButtonLightGrey;
                        resButtonHover = Resources.ResButtonWhite;
                        resButtonPressed = Resources.ResButtonGrey;
                        break;
                    }
            }
        }

        /// <summary>
        /// Sets all three caption colors and BackColor to the same value and uses a fixed gray for
        /// text; it is shared by the light Metro schemes.
        /// </summary>
        private void SetMetroDefaultValues(Color backColor)
        {
            textColor = Color.FromArgb(99, 99, 99);
            this.BackColor = backColor;
            captionColor = backColor;
            captionGradientColor = backColor;
            captionLineColor = backColor;
        }

        /// <summary>
        /// Normal images are grey, hover images black and pressed images light grey, giving dark
        /// buttons on a light caption.
        /// </summary>
        private void SetMetroDefaulButtons()
        {
            minButtonImg = Resources.MinButtonGrey;
            minButtonHover = Resources.MinButtonBlack;
            minButtonPressed = Resources.MinButtonLightGrey;

            maxButtonImg = Resources.MaxButtonGrey;
            maxButtonHover = Resources.MaxButtonBlack;
            maxButtonPressed = Resources.MaxButtonLightGray;

            closeButtonImg = Resources.CloseButtonGrey;
            closeButtonHover = Resources.CloseButtonBlack;
            closeButtonPressed = Resources.CloseButtonLightGrey;

            resButtonImg = Resources.ResButtonGrey;
            resButtonHover = Resources.ResButtonBlack;
            resButtonPressed = Resources.ResButtonLightGrey;
        }
        #endregion
        #region Caption rendering
        /// <summary>
        /// Draws a 1-pixel separator on the last caption row, from x = 1 to Width - 2, so that it
        /// stops short of the border columns.
        /// </summary>
        protected virtual void DrawCaptionLine(Graphics g)
        {
            using (Pen pen = new Pen(captionLineColor))
            {
                g.DrawLine(pen, 1, CaptionHeight - 1, Width - 2, CaptionHeight - 1);
            }
        }

        /// <summary>
        /// Returns 1 only for a maximized Metro window and MAXIMIZE_TOP_OFFSET (0) for other
        /// maximized windows; otherwise 0. Button tops, the icon top and the caption text y all add
        /// it.
        /// </summary>
        private int MaxTopOffSet
        {
            get
            {
                if (this.WindowState == FormWindowState.Maximized)
                    if (this.RenderType != EnRenderType.Metro)
                        return MAXIMIZE_TOP_OFFSET;
                    else
                        return 1;
                else
                    return 0;
            }
        }

        /// <summary>
        /// Text starts 5 pixels right of iconRect. With no icon, iconRect sits at X = 8 with zero
        /// width, so the text starts at x = 13. The top is 5 for tool windows and FixedDialog and 8
        /// for other styles, plus MaxTopOffSet.
        /// </summary>
        protected virtual void DrawCaptionText(Graphics g, Rectangle iconRect)
        {
            int y = 5 + MaxTopOffSet;
            if (FormBorderStyle != FormBorderStyle.SizableToolWindow &&
                FormBorderStyle != FormBorderStyle.FixedToolWindow &&
                FormBorderStyle != FormBorderStyle.FixedDialog)
                y = 8 + MaxTopOffSet;
            using (SolidBrush brush = new SolidBrush(textColor))
            {
                g.DrawString(Text, Font, brush, iconRect.Right + 5, y);
            }
        }

        /// <summary>
        /// Draws the form Icon scaled into iconRect, which PaintNonClientArea always sizes to 16x16
        /// before calling this.
        /// </summary>
        protected virtual void DrawIcon(Graphics g, Rectangle iconRect)
        {
            g.DrawIcon(Icon, iconRect);
        }

        /// <summary>
        /// The system caption height plus the frame height: the fixed frame for tool windows and
        /// FixedDialog, the sizable frame otherwise. For example, a caption of 23 and a frame of 4
        /// give 27. Painting, clipping and mouse coordinate conversion all depend on this value.
        /// </summary>
        private int CaptionHeight
        {
            get
            {
                if (FormBorderStyle == FormBorderStyle.SizableToolWindow ||
                    FormBorderStyle == FormBorderStyle.FixedToolWindow ||
                    FormBorderStyle == FormBorderStyle.FixedDialog)
                    return SystemInformation.CaptionHeight + SystemInformation.FixedFrameBorderSize.Height;
                else
                    return SystemInformation.CaptionHeight + SystemInformation.FrameBorderSize.Height;
            }
        }

        /// <summary>
        /// Two passes. First the whole caption, rows 0 to CaptionHeight - 2, is filled with
        /// captionColor. Then the lower half is filled with a vertical gradient that runs from
        /// captionGradientColor at the top of the full caption to captionColor at its bottom. With
        /// CaptionHeight 27, hh is 13, so rows 13 to 26 show only the second half of a gradient
        /// laid over rows 0 to 25.
        /// </summary>
        protected virtual void DrawCaption(Graphics g)
        {
            Rectangle rect = new Rectangle(0, 0, Width, CaptionHeight - 1);
            using (SolidBrush brush = new SolidBrush(captionColor))
            {
                g.FillRectangle(brush, rect);
            }
            int hh = CaptionHeight / 2;
            Rectangle rect2 = new Rectangle(0, hh, Width, CaptionHeight - hh);
            using (LinearGradientBrush brush2 = new LinearGradientBrush(rect, captionGradientColor, captionColor, LinearGradientMode.Vertical))
            {
                g.FillRectangle(brush2, rect2);
            }
        }
        #endregion
        #region WND PROC
        /// <summary>
        /// Only WM_NCPAINT always skips base processing. WM_NCHITTEST and WM_NCLBUTTONDOWN skip it
        /// only when this class handled the message itself; every other message still reaches the
        /// default form procedure after the custom work.
        /// </summary>
        protected override void WndProc(ref System.Windows.Forms.Message m)
        {
            bool bDoBaseClassProcessing = true;

            switch (m.Msg)
            {
                case WM.ACTIVATE:
                    {
                        // A zero wParam means deactivation; the frame is repainted on every change
                        // of activation.
                        active = (m.WParam != IntPtr.Zero);
                        PaintNonClientArea();
                        break;
                    }
                case 0x0005://WM_SIZE
                    {
                        // Reshapes the region and relays out the buttons whenever the window size
                        // changes.
                        DoResize(m);
                        break;
                    }
                case WM.ACTIVATEAPP:
                    {
                        active = m.WParam != IntPtr.Zero;
                        PaintNonClientArea();
                        break;
                    }
                case 0x0018://WM_SHOWWINDOW
                    {
                        // Sets the initial rounded region and button rectangles before the window
                        // first becomes visible.
                        SetRegion(Size);
                        CalculateButtonsBounds();
                        break;
                    }
                case 0x0046://WM_WINDOWPOSCHANGING
                    {
                        // wp.cx and wp.cy are the size the window is about to take, so the region
                        // is reshaped before the new size appears.
                        WINDOWPOS wp = (WINDOWPOS)m.GetLParam(typeof(WINDOWPOS));

                        // When SWP_NOSIZE is set, the current region is kept as it is.
                        if ((wp.flags & (int)SWPFlags.SWP_NOSIZE) != 0)
                            break;
                        // Setting the region ahead of time keeps the rounded outline in step with
                        // the window during a resize.
                        SetRegion(new Size(wp.cx, wp.cy));
                        break;
                    }
                case 0x0047://WM_WINDOWPOSCHANGED
                    {
                        // Only a maximized window is handled here: its region is removed so the
                        // full rectangle shows, stale hover and press flags are cleared, and the
                        // frame is redrawn with the new button layout.
                        if (WindowState != FormWindowState.Maximized)
                            break;
                        this.Region = null;
                        RestoreButtons();
                        CalculateButtonsBounds();
                        PaintNonClientArea();
                        break;
                    }
                case WM.NCPAINT:
                    {
                        // Bounds are recomputed on every non-client paint so the layout follows
                        // the current width and MaximizeBox or MinimizeBox settings.
                        CalculateButtonsBounds();
                        PaintNonClientArea();
                        m.Result = new IntPtr(1);

                        // Skipping the base procedure keeps the default frame from being drawn
                        // over the custom one.
                        bDoBaseClassProcessing = false;
                        break;
                    }
                case WM.NCHITTEST:
                    {
                        // HitTestNonClientArea returns false when it has already written its own
                        // result for the icon corner; otherwise the default hit test decides
                        // between caption, border and client.
                        if (!HitTestNonClientArea(ref m))
                        {
                            bDoBaseClassProcessing = false;
                            break;
                        }
                        break;
                    }
                case WM.NCLBUTTONDOWN:
                    {
                        // Base processing is skipped only when the press landed on a custom
                        // button, so presses elsewhere on the caption still drag or resize the
                        // window.
                        bDoBaseClassProcessing = !MouseDownNonClientArea(m);
                        PaintNonClientArea();
                        break;
                    }
                case 0x00A0://WM_NCMOUSEMOVE
                    {
                        // Only hover state changes here; the base procedure still receives the
                        // message.
                        MouseMoveNonClientArea();
                        break;
                    }
                case WM.NCLBUTTONUP:
                    {
                        MouseUpNonClientArea(m);
                        break;
                    }
                case 0x02A1://WM_MOUSEHOVER
                case 0x02A2://WM_NCMOUSELEAVE
                case 0x02A3://WM_MOUSELEAVE
                    {
                        // When the mouse leaves or hovers, press and hover highlights are cleared
                        // so no button stays lit.
                        RestoreButtons();
                        PaintNonClientArea();
                        break;
                    }
                default:
                    {
                        break;
                    }
            }
            if (bDoBaseClassProcessing)
                base.WndProc(ref m);
        }

        /// <summary>
        /// Acts only when a press was recorded. lParam holds screen coordinates; subtracting the
        /// window origin gives window-relative coordinates, the same space as the button Bounds.
        /// The button under the cursor must still be Pressed, and MouseMoveNonClientArea clears
        /// that flag once the cursor leaves the pressed button, so dragging off a button cancels
        /// its action.
        /// </summary>
        private void MouseUpNonClientArea(Message m)
        {
            if (this.pressedButton != null)
            {
                Point cursorLocation = new Point(m.LParam.ToInt32());
                Rectangle rect = this.Bounds;
                Rectangle captionRect = rect;
                captionRect.Height = CaptionHeight;

                Point mousePoint = new Point(cursorLocation.X - captionRect.X, cursorLocation.Y - captionRect.Y);
                WindowButton windowButton = GetButtonByPosition(mousePoint);

                // A release outside every button returns here with pressedButton still set; the
                // next non-client mouse move clears it once the left button is up.
                if (windowButton == null)
                    return;
                if (windowButton.Pressed)
                {
                    if (windowButton == closeButton)
                    {
                        // Close, minimize or toggle between Maximized and Normal, depending on
                        // which button was released; a window that is not maximized is maximized.
                        Close();
                    }
                    else if (windowButton == minButton)
                    {
                        WindowState = FormWindowState.Minimized;
                    }
                    else if (windowButton == maxButton)
                    {
                        if (WindowState == FormWindowState.Maximized)
                            WindowState = FormWindowState.Normal;
                        else
                            WindowState = FormWindowState.Maximized;
                    }
                }
                // Runs after any release over a button, whether or not an action fired, so the
                // next press starts from a clean state.
                pressedButton.Pressed = false;
                pressedButton.Hovered = false;
                pressedButton = null;
                this.Invalidate();
            }
        }

        /// <summary>
        /// Converts the screen point to window-relative coordinates the same way as
        /// MouseUpNonClientArea. On a button, it clears any earlier pressed button, marks this one
        /// pressed, records it, sets Result to 1 and returns true so WndProc skips the base
        /// handler. Anywhere else it returns false and leaves pressedButton unchanged.
        /// </summary>
        private bool MouseDownNonClientArea(System.Windows.Forms.Message m)
        {
            Point cursorLocation = new Point(m.LParam.ToInt32());
            Rectangle rect = this.Bounds;
            Rectangle captionRect = rect;
            captionRect.Height = CaptionHeight;

            Point mousePoint = new Point(cursorLocation.X - captionRect.X, cursorLocation.Y - captionRect.Y);
            WindowButton windowButton = GetButtonByPosition(mousePoint);

            if (windowButton != null)
            {
                if (pressedButton != windowButton)
                {
                    if (pressedButton != null)
                        pressedButton.Pressed = false;
                }
                if (windowButton != null)
                    windowButton.Pressed = true;

                pressedButton = windowButton;
                if (pressedButton != null)
                {
                    m.Result = new IntPtr(1);
                    return true;
                }
                return false;
            }
            return false;
        }

        /// <summary>
        /// Only acts when Icon is set. A window-relative point with both X and Y at most 16,
        /// negative values included, gets hit-test code 3 written into the result, and false is
        /// returned so WndProc does not run the default hit test. Any other point returns true and
        /// is left to the default hit test.
        /// </summary>
        private bool HitTestNonClientArea(ref System.Windows.Forms.Message m)
        {
            if (Icon == null)
                return true;
            Point cursorLocation = new Point(m.LParam.ToInt32());
            Rectangle rect = this.Bounds;
            Rectangle captionRect = rect;
            captionRect.Height = CaptionHeight;

            Point mousePoint = new Point(cursorLocation.X - captionRect.X, cursorLocation.Y - captionRect.Y);

            if (mousePoint.X <= 16 && mousePoint.Y <= 16)
            {
                m.Result = new IntPtr(3);
                return false;
            }
            return true;
        }

        /// <summary>
        /// pressedButton loses its Pressed flag but the reference is kept. The hover state is
        /// cleared, and the frame repainted, only when a button was actually hovered.
        /// </summary>
        private void RestoreButtons()
        {
            if (pressedButton != null)
                pressedButton.Pressed = false;
            if (hoveredButton != null)
            {
                hoveredButton.Hovered = false;
                hoveredButton = null;
                PaintNonClientArea();
            }
        }

        /// <summary>
        /// Reads the cursor from Control.MousePosition instead of lParam. PointToClient gives
        /// client coordinates, so adding CaptionHeight to Y and a fixed 8 to X shifts them toward
        /// the window-relative space of the button Bounds. For example, a client point of (370,
        /// -20) with CaptionHeight 27 becomes (378, 7).
        /// </summary>
        private void MouseMoveNonClientArea()
        {
            Point p = this.PointToClient(Control.MousePosition);
            p.Y += CaptionHeight;
            p.X += 8;

            //if we missed WM_NCLBUTTONUP message
            if (Control.MouseButtons != MouseButtons.Left && pressedButton != null)
            {
                pressedButton.Pressed = false;
                pressedButton = null;
            }

            WindowButton button = GetButtonByPosition(p);

            //previous hovered button is not in current position - restore it
            if (hoveredButton != button)
                if (hoveredButton != null)
                    hoveredButton.Hovered = false;

            // With nothing pressed, hover follows the cursor. With a button pressed, only that
            // button's Pressed flag changes, set while the cursor is over it, so moving off and
            // back toggles the pressed image.
            if (pressedButton == null)
            {
                if (button != null)
                    button.Hovered = true;
                hoveredButton = button;
            }
            else
            {
                pressedButton.Pressed = (button == pressedButton);
            }

            PaintNonClientArea();
        }

        /// <summary>
        /// Checks close, then minimize, then maximize. A hidden button has Rectangle.Empty bounds,
        /// which contain no point, so it never matches.
        /// </summary>
        private WindowButton GetButtonByPosition(Point mousePoint)
        {
            Rectangle rc = closeButton.Bounds;
            if (rc.Contains(mousePoint))
                return closeButton;
            rc = minButton.Bounds;
            if (rc.Contains(mousePoint))
                return minButton;
            rc = maxButton.Bounds;
            if (rc.Contains(mousePoint))
                return maxButton;
            return null;
        }

        /// <summary>
        /// Lays buttons out right to left from the window's right edge. Example: in a non-Metro
        /// sizable window 420 pixels wide, buttons are 35 wide, close sits at x = 420 - 35 - 1 - 7
        /// = 377, maximize at 377 - 1 - 35 = 341 and minimize at 341 - 1 - 35 = 305.
        /// </summary>
        protected virtual void CalculateButtonsBounds()
        {
            if (this.RenderType != EnRenderType.Metro)
            {
                if (FormBorderStyle == FormBorderStyle.SizableToolWindow ||
                    FormBorderStyle == FormBorderStyle.FixedToolWindow ||
                    FormBorderStyle == FormBorderStyle.FixedDialog)
                {
                    buttonWidth = 30;
                    buttonHeight = 17;
                    buttonsTop = 3;
                }
                else
                {
                    buttonWidth = 35;
                    buttonHeight = 21;
                    buttonsTop = 4;
                }
            }
            else
            {
                buttonWidth = 30;
                buttonHeight = 21;
                buttonsTop = 1;
            }
            // Maximized Metro windows move their buttons down 1 pixel, matching the icon and
            // caption text.
            buttonsTop += MaxTopOffSet;

            // top_offset serves both as the extra right margin and as the 1-pixel gap between
            // neighbouring buttons.
            int top_offset = 1;
            int left = this.Bounds.Width - buttonWidth - top_offset - 7;

            closeButton.Bounds = new Rectangle(left, buttonsTop, buttonWidth, buttonHeight);

            // Without a maximize box, maxButton is emptied and the minimize button moves into its
            // slot beside the close button.
            if (MaximizeBox)
                maxButton.Bounds = new Rectangle(left - top_offset - buttonWidth, buttonsTop, buttonWidth, buttonHeight);
            else
                maxButton.Bounds = Rectangle.Empty;

            // The final branch covers every case without a minimize box, so minButton always gets
            // bounds here.
            if (MinimizeBox && MaximizeBox)
                minButton.Bounds = new Rectangle(maxButton.Bounds.Left - top_offset - buttonWidth, buttonsTop, buttonWidth, buttonHeight);
            else if (MinimizeBox && !MaximizeBox)
                minButton.Bounds = new Rectangle(left - top_offset - buttonWidth, buttonsTop, buttonWidth, buttonHeight);
            else if (!MinimizeBox)
                minButton.Bounds = Rectangle.Empty;
        }

        /// <summary>
        /// Clips drawing to the frame: the whole window minus an inner rectangle inset by the
        /// border width, starting below the caption and ending above the bottom border. It then
        /// draws background, caption, buttons, icon, text, caption line and border into the buffer,
        /// with the border last so it sits on top, and copies the buffer to the window DC.
        /// Exceptions are swallowed, and the DC, clip region, HRGN and Graphics are released
        /// afterwards on either path.
        /// </summary>
        private void PaintNonClientArea()
        {
            IntPtr hdc = IntPtr.Zero;
            Graphics g = null;
            Region oldRegion = null;
            IntPtr rgn = IntPtr.Zero;
            try
            {
                Size borderSize = SystemInformation.FixedFrameBorderSize;

                // The icon top is 4 for tool windows and FixedDialog and 6 for other styles; the
                // border thickness chosen here sets the inset of the excluded inner rectangle.
                int buttons_top = 4;
                if (FormBorderStyle != FormBorderStyle.SizableToolWindow &&
                    FormBorderStyle != FormBorderStyle.FixedToolWindow &&
                    FormBorderStyle != FormBorderStyle.FixedDialog)
                {
                    buttons_top = 6;
                    borderSize = SystemInformation.FrameBorderSize;
                }

                //get window rectangle
                RECT rcWindow;
                WinAPI.GetWindowRect(this.Handle, out rcWindow);
                Rectangle windowRect = rcWindow.ToRectangle();
                // Moves the window rectangle to origin (0, 0), because the window DC and the
                // buffer both use window-relative coordinates.
                windowRect.Offset(-windowRect.X, -windowRect.Y);

                Rectangle paintRect = windowRect;
                oldRegion = new Region(paintRect);

                paintRect.Inflate(-borderSize.Width, 0);
                paintRect.Y += CaptionHeight;
                paintRect.Height -= CaptionHeight + borderSize.Height;

                // Asks for a DC covering the whole window, caption and frame included, not just
                // the client area.
                hdc = WinAPI.GetDCEx(this.Handle, IntPtr.Zero,
                                      WinAPI.DeviceContextValues.Window |
                                      WinAPI.DeviceContextValues.Cache |
                                      WinAPI.DeviceContextValues.ClipSiblings);
                g = System.Drawing.Graphics.FromHdc(hdc);
                oldRegion.Exclude(paintRect);
                rgn = oldRegion.GetHrgn(g);
                WinAPI.SelectClipRgn(hdc, rgn);

                // The buffer is reused while the size is unchanged and rebuilt, with antialiasing,
                // only when the window size changes.
                if ((bufferedGraphics == null) || (currentSize != windowRect.Size))
                {
                    if (bufferedGraphics != null)
                        bufferedGraphics.Dispose();
                    bufferedGraphics = bufferedGC.Allocate(g, new Rectangle(0, 0, windowRect.Width, windowRect.Height));
                    bufferedGraphics.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
                    bufferedGraphics.Graphics.InterpolationMode = InterpolationMode.Low;
                    currentSize = windowRect.Size;
                }
                DrawBackground(bufferedGraphics.Graphics, windowRect);
                // Shrinking by 1 keeps the 1-pixel border stroke's right and bottom edges inside
                // the window.
                windowRect.Width -= 1;
                windowRect.Height -= 1;
                DrawCaption(bufferedGraphics.Graphics);
                DrawCloseButton(bufferedGraphics.Graphics);
                DrawMinButton(bufferedGraphics.Graphics);
                // The restore image is drawn in the maximize slot whenever the window is not
                // Normal, including when it is minimized.
                if (WindowState == FormWindowState.Normal)
                    DrawMaxButton(bufferedGraphics.Graphics);
                else
                    DrawRestoreButton(bufferedGraphics.Graphics);


                buttons_top += MaxTopOffSet;

                // Without an icon, or with ShowIcon false, iconRect keeps zero size, so the
                // caption text moves left toward the edge.
                Rectangle iconRect = new Rectangle(8, buttons_top, 0, 0);
                if (Icon != null && ShowIcon)
                {
                    iconRect.Width = 16;
                    iconRect.Height = 16;
                    if (WindowState == FormWindowState.Maximized)
                    {
                        iconRect.X = 16;
                    }
                    DrawIcon(bufferedGraphics.Graphics, iconRect);
                }
                DrawCaptionText(bufferedGraphics.Graphics, iconRect);
                DrawCaptionLine(bufferedGraphics.Graphics);
                DrawBorder(bufferedGraphics.Graphics, windowRect);

                if (bufferedGraphics != null)
                    bufferedGraphics.Render(g);
            }
            catch (Exception)
            {
            }
            // Cleanup runs outside the try so it happens even after a swallowed exception: the
            // clip is reset and the DC released before the HRGN and the managed objects are freed.
            if (hdc != IntPtr.Zero)
            {
                WinAPI.SelectClipRgn(hdc, IntPtr.Zero);
                WinAPI.ReleaseDC(this.Handle, hdc);
            }
            if (oldRegion != null && rgn != IntPtr.Zero)
                oldRegion.ReleaseHrgn(rgn);
            if (oldRegion != null)
                oldRegion.Dispose();
            if (g != null)
                g.Dispose();
        }


        #region Buttons Bitmaps

        /// <summary>
        /// Each image getter falls back to the matching Office 2007 resource when its field is
        /// null. Setters only store the image; nothing is repainted, and the next RenderType
        /// assignment replaces it.
        /// </summary>
        [Category("Buttons")]
        public Image CloseButtonImage
        {
            get
            {
                if (closeButtonImg == null)
                    closeButtonImg = Resources.CloseBtn2007;
                return closeButtonImg;
            }
            set
            {
                closeButtonImg = value;
            }
        }

        [Category("Buttons")]
        public Image CloseButtonHoverImage
        {
            get
            {
                if (closeButtonHover == null)
                    closeButtonHover = Resources.CloseBtn2007_Hover;
                return closeButtonHover;
            }
            set
            {
                closeButtonHover = value;
            }
        }

        [Category("Buttons")]
        public Image CloseButtonPressedImage
        {
            get
            {
                if (closeButtonPressed == null)
                    closeButtonPressed = Resources.CloseBtn2007_Pressed;
                return closeButtonPressed;
            }
            set
            {
                closeButtonPressed = value;
            }
        }

        [Category("Buttons")]
        public Image MinButtonImage
        {
            get
            {
                if (minButtonImg == null)
                    minButtonImg = Resources.MinBtn2007;
                return minButtonImg;
            }
            set
            {
                minButtonImg = value;
            }
        }

        [Category("Buttons")]
        public Image MinButtonHoverImage
        {
            get
            {
                if (minButtonHover == null)
                    minButtonHover = Resources.MinBtn2007_Hover;
                return minButtonHover;
            }
            set
            {
                minButtonHover = value;
            }
        }

        [Category("Buttons")]
        public Image MinButtonPressedImage
        {
            get
            {
                if (minButtonPressed == null)
                    minButtonPressed = Resources.MinBtn2007_Pressed;
                return minButtonPressed;
            }
            set
            {
                minButtonPressed = value;
            }
        }

        [Category("Buttons")]
        public Image MaxButtonImage
        {
            get
            {
                if (maxButtonImg == null)
                    maxButtonImg = Resources.MaxBtn2007;
                return maxButtonImg;
            }
            set
            {
                maxButtonImg = value;
            }
        }

        [Category("Buttons")]
        public Image MaxButtonHoverImage
        {
            get
            {
                if (maxButtonHover == null)
                    maxButtonHover = Resources.MaxBtn2007_Hover;
                return maxButtonHover;
            }
            set
            {
                maxButtonHover = value;
            }
        }

        [Category("Buttons")]
        public Image MaxButtonPressedImage
        {
            get
            {
                if (maxButtonPressed == null)
                    maxButtonPressed = Resources.MaxBtn2007_Pressed;
                return maxButtonPressed;
            }
            set
            {
                maxButtonPressed = value;
            }
        }

        [Category("Buttons")]
        public Image ResstoreButtonImage
        {
            get
            {
                if (resButtonImg == null)
                    resButtonImg = Resources.ResBtn2007;
                return resButtonImg;
            }
            set
            {
                resButtonImg = value;
            }
        }

        [Category("Buttons")]
        public Image RestoreButtonHoverImage
        {
            get
            {
                if (resButtonHover == null)
                    resButtonHover = Resources.ResBtn2007_Hover;
                return resButtonHover;
            }
            set
            {
                resButtonHover = value;
            }
        }

        [Category("Buttons")]
        public Image RestoreButtonPressedImage
        {
            get
            {
                if (resButtonPressed == null)
                    resButtonPressed = Resources.ResBtn2007_Pressed;
                return resButtonPressed;
            }
            set
            {
                resButtonPressed = value;
            }
        }
        #endregion

        /// <summary>
        /// The four Draw*Button methods are overridable hooks that pair each button with its three
        /// images.
        /// </summary>
        protected virtual void DrawCloseButton(Graphics g)
        {
            DrawButton(g, closeButton, CloseButtonImage, CloseButtonHoverImage, CloseButtonPressedImage);
        }
        protected virtual void DrawMinButton(Graphics g)
        {
            DrawButton(g, minButton, MinButtonImage, MinButtonHoverImage, MinButtonPressedImage);
        }
        protected virtual void DrawMaxButton(Graphics g)
        {
            DrawButton(g, maxButton, MaxButtonImage, MaxButtonHoverImage, MaxButtonPressedImage);
        }
        /// <summary>
        /// Restore shares maxButton's bounds and state, so hover and press behave the same
        /// whichever image is shown.
        /// </summary>
        protected virtual void DrawRestoreButton(Graphics g)
        {
            DrawButton(g, maxButton, ResstoreButtonImage, RestoreButtonHoverImage, RestoreButtonPressedImage);
        }

        /// <summary>
        /// Pressed takes priority over hovered, which takes priority over normal; the chosen image
        /// is stretched to the button's Bounds.
        /// </summary>
        private void DrawButton(Graphics g, WindowButton button, Image img, Image imgHover, Image imgPressed)
        {
            if (button.Pressed)
                g.DrawImage(imgPressed, button.Bounds.X, button.Bounds.Y, button.Bounds.Width, button.Bounds.Height);
            else if (button.Hovered)
                g.DrawImage(imgHover, button.Bounds.X, button.Bounds.Y, button.Bounds.Width, button.Bounds.Height);
            else
                g.DrawImage(img, button.Bounds.X, button.Bounds.Y, button.Bounds.Width, button.Bounds.Height);
        }

        /// <summary>
        /// The border follows the same rounded path as the window region, with cornerRadius
        /// applied.
        /// </summary>
        protected virtual void DrawBorder(Graphics g, Rectangle bounds)
        {
            GraphicsPath gp = GraphicUtil.RoundRect(bounds, cornerRadius, cornerRadius, 0, 0);
            using (Pen pen = new Pen(borderColor, 1))
            {
                g.DrawPath(pen, gp);
            }
        }

        /// <summary>
        /// Fills the whole window rectangle, which also wipes the previous frame from the reused
        /// buffer; only the frame part appears on screen because of the clip.
        /// </summary>
        protected virtual void DrawBackground(Graphics g, Rectangle rectBounds)
        {
            using (SolidBrush brush = new SolidBrush(this.BackColor))
            {
                g.FillRectangle(brush, rectBounds);
            }
        }

        /// <summary>
        /// Uses the same path and cornerRadius as DrawBorder, so the visible window outline matches
        /// the painted border.
        /// </summary>
        private void SetRegion(Size size)
        {
            // The region is built on the full window size, while the border is drawn on the size
            // reduced by 1. For a 420x300 window the region path spans 0..420 by 0..300 and the
            // border spans 0..419 by 0..299, so the stroke lands on the outermost pixels inside
            // the region.
            Rectangle rect = new Rectangle(0, 0, size.Width, size.Height);
            GraphicsPath pathRgn = GraphicUtil.RoundRect(rect, cornerRadius, cornerRadius, 0, 0);
            Region rgn = new Region(pathRgn);
            this.Region = rgn;
        }

        /// <summary>
        /// Reads the full window rectangle instead of using the WM_SIZE parameters, so the region
        /// matches the outer window size; then it relays out the buttons and repaints.
        /// </summary>
        private void DoResize(Message m)
        {
            RECT r;
            WinAPI.GetWindowRect(this.Handle, out r);
            SetRegion(new Size(r.Right - r.Left, r.Bottom - r.Top));
            CalculateButtonsBounds();
            PaintNonClientArea();
        }
        #endregion
    }
}
