/*
 * A WinForms base tile that fills its client area with a two-color gradient and shows close,
 * settings and help buttons in a top-right column while the mouse is over it. It marks selection
 * with a frame and a corner tick. It also rotates through MainPart and the Parts list: timer fires
 * every AnimationInterval milliseconds, picks the next part and starts timerScroll, whose ticks
 * raise yOffSet until the old part has scrolled out. Subclasses read currentPart, lastPart,
 * yOffSet and offSet in their own OnPaint to place content. Mouse enter, leave, down and up switch
 * offSet between 0 and 1, and each change recomputes the button rectangles.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System;

namespace SYSALIN.Controls.Grid.Container
{
    [ToolboxItem(false)]
    public class Tile: Control
    {
        #region fields
        private const int BUTTON_WIDTH = 16;
        private const int BUTTON_HEIGHT = 16;
        
        /// <summary>
        /// Index into Parts of the part now shown; -1 means MainPart.
        /// </summary>
        protected int currentPart = -1;
        /// <summary>
        /// Part being scrolled out; null until the first part change or SetCurrentTilePart.
        /// </summary>
        protected TilePart lastPart = null;

        private EnTileColor tileColor;
        private Color backColorFrom = Color.Empty;
        private Color backColorTo = Color.Empty;
        private int angle = 10;
        /// <summary>
        /// Inset in pixels around the gradient, also used as spacing between buttons.
        /// </summary>
        protected int offSet = 1;
        protected Rectangle closeBtnBounds = Rectangle.Empty;
        protected Rectangle helpBtnBounds = Rectangle.Empty;
        protected Rectangle settingsBtnBounds = Rectangle.Empty;
        private bool showCloseButton = true;
        /// <summary>
        /// timer advances to the next part; timerScroll drives the slide between parts.
        /// </summary>
        private Timer timer = new Timer();
        private Timer timerScroll = new Timer();
        private int animationSpeed = 3000;
        private TilePart mainPart = new TilePart();
        private bool animateParts = true;
        bool dragging = false;
        private bool showHover = true;
        bool hoverred = false;
        bool closeBtnHoverred = false;
        bool closeBtnPressed = false;
        bool helpBtnHoverred = false;
        bool helpBtnPressed = false;
        bool settingsBtnHoverred = false;
        bool settingsBtnPressed = false;
        private bool showSettingsButton;
        private bool showHelpButton;
        private List<TilePart> parts = new List<TilePart>();
        bool fixedTitle;
        private Color selectionColor = Color.Blue;
        private string iconicText = "";

        /// <summary>
        /// Scroll progress in pixels, running from 0 up to Height - offSet.
        /// </summary>
        protected int yOffSet = 0;
        #endregion

        #region Temp Members
        public Tile()
        {
            // AllPaintingInWmPaint with OptimizedDoubleBuffer paints through an off-screen buffer;
            // SupportsTransparentBackColor is required before BackColor can be set to Transparent
            // below.
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            SetStyle(ControlStyles.ResizeRedraw, true);
            SetStyle(ControlStyles.Selectable, true);
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            SetStyle(ControlStyles.UserPaint, true);

            this.BackColor = Color.Transparent;
            this.ForeColor = Color.White;
        
            // Goes through the setter, which loads the preset color pair only if the value differs
            // from the field's current value.
            this.TileColor = EnTileColor.Blue;

            timerScroll.Tick += new EventHandler(timerScroll_Tick);
            timerScroll.Enabled = false;
            // Each 15 ms step moves the slide 10 pixels.
            timerScroll.Interval = 15;

            timer.Tick += new EventHandler(timer_Tick);
            // Parts change every 3000 ms by default. The timer starts disabled; DrawBackGround
            // turns it on.
            timer.Interval = animationSpeed;
            timer.Enabled = false;

            parts = new List<TilePart>();
        }

        /// <summary>
        /// Example with Height 90 and offSet 1: the limit is 89, yOffSet goes 10, 20 … 80, is then
        /// clamped to 89, and the next tick stops the timer, so a slide takes ten ticks.
        /// </summary>
        void timerScroll_Tick(object sender, EventArgs e)
        {
            if (yOffSet < this.Height - offSet)
            {
                yOffSet += 10;

                if (yOffSet > (this.Height - offSet))
                {
                    yOffSet = this.Height - offSet;
                }
            }
            else
            {
                yOffSet = this.Height - offSet;
                timerScroll.Stop();
            }

            // Refresh repaints at once instead of queuing an invalidation, so each step is drawn.
            this.Refresh();
        }

        void timer_Tick(object sender, EventArgs e)
        {
            // Resets the index if Parts shrank since the last tick.
            if (currentPart >= Parts.Count)
                currentPart = -1;
            if (Parts.Count > 0)
            {
                // Each part change restarts the slide from the top.
                yOffSet = 0;
                // The part shown now becomes the outgoing one, then the index advances; with two
                // parts the order is MainPart, Parts[0], Parts[1], MainPart again.
                lastPart = currentPart == -1 ? MainPart : Parts[currentPart];
                currentPart++;

                if (currentPart == Parts.Count)
                {
                    currentPart = -1;
                }

                timerScroll.Start();
            }
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            // Button positions depend on Width, so they are computed once the handle exists.
            CalculateButtonBounds();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                // Both timers are owned by the tile and released only when disposing.
                timer.Dispose();
                timerScroll.Dispose();
            }
            base.Dispose(disposing);
        }

        internal TilePart MainPart
        {
            get
            {
                return mainPart;
            }
        }
        #endregion

        #region Events
        public event EventHandler MouseAction = null;

        public event EventHandler<TileEventArgs> CloseClick;
        public event EventHandler<TileEventArgs> HelpClick;
        public event EventHandler<TileEventArgs> SettingsClick;

        /// <summary>
        /// Each click event carries the tile in TileEventArgs and is raised only when it has
        /// subscribers.
        /// </summary>
        protected virtual void OnCloseClick()
        {
            if (CloseClick != null)
            {
                CloseClick(this, new TileEventArgs(this));
            }
        }

        protected virtual void OnSettingsClick()
        {
            if (SettingsClick != null)
            {
                SettingsClick(this, new TileEventArgs(this));
            }
        }

        protected virtual void OnHelpClick()
        {
            if (HelpClick != null)
            {
                HelpClick(this, new TileEventArgs(this));
            }
        }

        /// <summary>
        /// Raised after each mouse enter, leave, down and up, after the base handling and before
        /// the repaint.
        /// </summary>
        protected virtual void OnMouseAction()
        {
            if (MouseAction != null)
            {
                MouseAction(this, EventArgs.Empty);
            }
        }
        #endregion

        #region Property
        /// <summary>
        /// TextImageTile reads this to keep the title at the bottom instead of sliding it with the
        /// part.
        /// </summary>
        public bool FixedTitle
        {
            get
            {
                return fixedTitle;
            }
            set
            {
                if (fixedTitle != value)
                {
                    fixedTitle = value;
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Milliseconds between part changes; negative values are ignored.
        /// </summary>
        public int AnimationInterval
        {
            get
            {
                return timer.Interval;
            }
            set
            {
                if (value < 0)
                    return;

                timer.Interval = value;
            }
        }

        public bool AnimateParts
        {
            get { return animateParts; }
            set
            {
                if (animateParts != value)
                {
                    animateParts = value;

                    // Turning animation off stops both timers and returns to MainPart with no
                    // scroll offset. When it is turned back on, the next paint re-enables the
                    // timer.
                    if (!animateParts)
                    {
                        timer.Stop();
                        timerScroll.Stop();

                        yOffSet = 0;
                        currentPart = -1;
                    }
                    Invalidate();
                }

            }
        }

        /// <summary>
        /// Sets timerScroll's step interval (15 ms by default), not the part-change timer that
        /// animationSpeed initialized. Negative values are ignored.
        /// </summary>
        public int AnimationSpeed
        {
            get { return timerScroll.Interval; }
            set
            {
                if (value < 0)
                    return;

                timerScroll.Interval = value;
            }
        }

        /// <summary>
        /// Content visibility makes the designer serialize the list's items. Assigning null is
        /// tolerated because the getter recreates an empty list.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public List<TilePart> Parts
        {
            get
            {
                if (parts == null)
                {
                    parts = new List<TilePart>();
                }
                return parts;
            }
            set { parts = value; }
        }

        /// <summary>
        /// Text is hidden from the property grid, editor and data binding; the painting shown here
        /// uses Title instead.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        [Bindable(false)]
        public override string Text
        {
            get
            {
                return base.Text;
            }
            set
            {
                base.Text = value;
            }
        }

        public Color BackColorFrom
        {
            get
            {
                return backColorFrom;
            }
            set
            {
                if (backColorFrom != value)
                {
                    backColorFrom = value;
                    Invalidate();
                }
            }
        }

        public Color BackColorTo
        {
            get
            {
                return backColorTo;
            }
            set
            {
                if (backColorTo != value)
                {
                    backColorTo = value;
                    Invalidate();
                }
            }
        }

        public int GradientAngle
        {
            get
            {
                return angle;
            }
            set
            {
                if (angle != value)
                {
                    angle = value;
                    Invalidate();
                }
            }
        }
        
        public bool ShowSettingsButton
        {
            get
            {
                return showSettingsButton;
            }
            set
            {
                if (showSettingsButton != value)
                {
                    showSettingsButton = value;
                    Invalidate();
                }
            }
        }

        public bool ShowCloseButton
        {
            get
            {
                return showCloseButton;
            }
            set
            {
                if (showCloseButton != value)
                {
                    showCloseButton = value;
                    Invalidate();
                }
            }
        }

        public bool ShowHelpButton
        {
            get
            {
                return showHelpButton;
            }
            set
            {
                if (showHelpButton != value)
                {
                    showHelpButton = value;
                    Invalidate();
                }
            }
        }

        public EnTileColor TileColor
        {
            get
            {
                return tileColor;
            }
            set
            {
                if (tileColor != value)
                {
                    tileColor = value;
                    // Custom leaves BackColorFrom and BackColorTo as they are; any preset
                    // overwrites both. Setting the colors directly does not change TileColor.
                    if (tileColor != EnTileColor.Custom)
                    {
                        TileColorPair pair = TileColorProvider.GetColorPair(tileColor);

                        this.BackColorFrom = pair.Color1;
                        this.BackColorTo = pair.Color2;

                        Invalidate();
                    }
                }
            }
        }

        /// <summary>
        /// Changing the inset moves the buttons but does not invalidate; the mouse handlers that
        /// change it call Refresh themselves.
        /// </summary>
        public int OffSet
        {
            get
            {
                return offSet;
            }
            set
            {
                if (offSet != value)
                {
                    offSet = value;
                    CalculateButtonBounds();
                }
            }
        }

        public bool ShowHover
        {
            get { return showHover; }
            set
            {
                if (showHover != value)
                {
                    showHover = value;

                    // With hover disabled, the inset drops to 0 and OnMouseLeave keeps it there.
                    if (!showHover)
                    {
                        this.OffSet = 0;
                    }

                    this.Invalidate();
                }
            }
        }
        bool selected = false;

        public Color SelectionColor
        {
            get
            {
                return selectionColor;
            }
            set
            {
                if (selectionColor != value)
                {
                    selectionColor = value;
                    Invalidate();
                }
            }
        }
        #endregion

        #region Methodes
        /// <summary>
        /// Clicks during a drag are ignored. Hidden buttons have empty bounds that contain no
        /// point. Buttons are checked close, settings, help in that order, and a hit raises only
        /// that button's event, so Click subscribers see only clicks on the tile body.
        /// </summary>
        protected override void OnClick(EventArgs e)
        {
            if (!Dragging)
            {
                Point clickedPoint = (e as MouseEventArgs).Location;

                if (closeBtnBounds.Contains(clickedPoint))
                {
                    this.OnCloseClick();
                }
                else if (settingsBtnBounds.Contains(clickedPoint))
                {
                    this.OnSettingsClick();
                }
                else if (helpBtnBounds.Contains(clickedPoint))
                {
                    this.OnHelpClick();
                }
                else
                {
                    base.OnClick(e);
                }
            }
        }

        protected override Size DefaultSize
        {
            get
            {
                return new Size(180, 90);
            }
        }

        /// <summary>
        /// Hovering removes the inset so the gradient fills the whole client area.
        /// </summary>
        protected override void OnMouseEnter(EventArgs e)
        {
            this.OffSet = 0;
            hoverred = true;
            base.OnMouseEnter(e);
            OnMouseAction();
            this.Refresh();
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            hoverred = false;
            closeBtnHoverred = false;
            helpBtnHoverred = false;
            settingsBtnHoverred = false;

            // Leaving restores a 1-pixel inset, or 0 when hover is off.
            this.OffSet = showHover ? 1 : 0;
            base.OnMouseLeave(e);
            OnMouseAction();
            this.Refresh();
        }

        /// <summary>
        /// Pressing a button only records it. Pressing the body sets the 1-pixel inset, so the
        /// gradient shrinks while the mouse is held.
        /// </summary>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            if (closeBtnBounds.Contains(e.Location))
            {
                closeBtnPressed = true;
            }
            else if (helpBtnBounds.Contains(e.Location))
            {
                helpBtnPressed = true;
            }
            else if (settingsBtnBounds.Contains(e.Location))
            {
                settingsBtnPressed = true;
            }
            else
            {
                this.OffSet = 1;
            }

            base.OnMouseDown(e);
            OnMouseAction();
            this.Refresh();
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            // Release clears every press flag and removes the inset again.
            closeBtnPressed = false;
            helpBtnPressed = false;
            settingsBtnPressed = false;

            this.OffSet = 0;

            base.OnMouseUp(e);
            OnMouseAction();
            this.Refresh();
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);

            // Holds the previous hover state of each button in turn.
            bool wasHovered = closeBtnHoverred;
            // Only the first button whose hover state flipped triggers a repaint; the method
            // returns before checking the rest, which update on a later move.
            closeBtnHoverred = closeBtnBounds.Contains(e.Location);
            if (wasHovered != closeBtnHoverred)
            {
                this.Refresh();
                return;
            }

            wasHovered = helpBtnHoverred;
            helpBtnHoverred = helpBtnBounds.Contains(e.Location);
            if (wasHovered != helpBtnHoverred)
            {
                this.Refresh();
                return;
            }

            wasHovered = settingsBtnHoverred;
            settingsBtnHoverred = settingsBtnBounds.Contains(e.Location);
            if (wasHovered != settingsBtnHoverred)
            {
                this.Refresh();
                return;
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            DrawBackGround(e.Graphics);

            DrawButtons(e.Graphics);

            DrawSelection(e.Graphics);
        }

        /// <summary>
        /// Draws a 4-pixel frame inset by 2, a filled triangle with 30-pixel legs in the top-right
        /// corner, and the tick image over that corner.
        /// </summary>
        protected virtual void DrawSelection(Graphics g)
        {
            if (Selected)
            {
                using (Pen pen = new Pen(this.SelectionColor, 4.0f))
                {
                    Rectangle rc = new Rectangle(2, 2, Bounds.Width - 4, Bounds.Height - 4);
                    g.DrawRectangle(pen, rc);

                    int cornerOffSet = 30;

                    Point[] points = new Point[] { 
                        new Point(Bounds.Width - cornerOffSet, 2),
                        new Point(Bounds.Width - 2, cornerOffSet),
                        new Point(Bounds.Width - 2, 2) };

                    using (SolidBrush brush = new SolidBrush(this.SelectionColor))
                    {
                        g.FillPolygon(brush, points);
                    }
                }

                g.DrawImage(Properties.Resources.tick, this.Bounds.Width - 15, 3);
            }
        }

        protected virtual void DrawButtonBackground(Graphics g, Rectangle bounds)
        {
            // Black at alpha 150 darkens the area behind a hovered button.
            using (SolidBrush brush = new SolidBrush(Color.FromArgb(150, 0, 0, 0)))
            {
                g.FillRectangle(brush, bounds);
            }
        }

        protected virtual void DrawButtons(Graphics g)
        {
            // Buttons are drawn only while the pointer is over the tile.
            if (hoverred)
            {
                if (this.ShowCloseButton)
                {
                    if (closeBtnHoverred)
                    {
                        DrawButtonBackground(g, closeBtnBounds);
                    }
                    g.DrawImage(Properties.Resources.Tile_CloseBtn, closeBtnBounds);
                }

                if (this.ShowSettingsButton)
                {
                    if (settingsBtnHoverred)
                    {
                        DrawButtonBackground(g, settingsBtnBounds);
                    }
                    g.DrawImage(Properties.Resources.Tile_SettingsBtn, settingsBtnBounds);
                }

                if (this.ShowHelpButton)
                {
                    if (helpBtnHoverred)
                    {
                        DrawButtonBackground(g, helpBtnBounds);
                    }
                    g.DrawImage(Properties.Resources.Tile_HelpBtn, helpBtnBounds);
                }
            }
        }

        protected bool HasParts
        {
            get
            {
                return Parts.Count > 0;
            }
        }

        /// <summary>
        /// Clamps currentPart if Parts shrank, then maps -1 to MainPart; after timer_Tick this is
        /// the incoming part.
        /// </summary>
        protected TilePart GetFirstPart()
        {
            if (currentPart >= Parts.Count)
                currentPart = -1;
            return currentPart == -1 ? MainPart : Parts[currentPart];
        }

        /// <summary>
        /// 1-based for callers: 0 means MainPart and n means Parts[n-1].
        /// </summary>
        public int GetCurrentTilePart()
        {
            return this.currentPart+1;
        }

        /// <summary>
        /// Works only while animation is off. Index 0 selects MainPart and 1..Parts.Count select a
        /// part; other values are ignored. lastPart is set as well because TextImageTile draws that
        /// part at rest.
        /// </summary>
        public void SetCurrentTilePart(int index)
        {
            if (!AnimateParts)
            {
                int newIndex = index - 1;
                if (newIndex < -1 || newIndex >= this.Parts.Count)
                {
                    return;
                }
                
                currentPart = newIndex;
                this.lastPart = currentPart == -1 ? MainPart : Parts[currentPart];
                this.Invalidate();
            }
        }

        protected virtual void DrawBackGround(Graphics g)
        {
            // Runs on every paint, so adding parts or turning animation back on starts the
            // rotation at the next paint.
            this.timer.Enabled = HasParts && AnimateParts;

            Rectangle rect = ClientRectangle;

            // Example: a 180x90 client with offSet 1 gives a gradient rectangle of (1, 1, 178,
            // 88).
            Rectangle rcClient = new Rectangle(rect.X + offSet, rect.Y + offSet, rect.Width - 2 * offSet, rect.Height - 2 * offSet);

            using (LinearGradientBrush brush = new LinearGradientBrush(rcClient, this.BackColorFrom, this.BackColorTo, this.GradientAngle, true))
            {
                g.FillRectangle(brush, rcClient);
            }
        }

        /// <summary>
        /// Stacks visible buttons downward from the top-right corner, each 16x16 with an OffSet+1
        /// gap; a hidden button gets Rectangle.Empty and takes no slot. Example with Width 180 and
        /// OffSet 0: X is 163, close spans Y 1–17, settings starts at 18, help at 35.
        /// </summary>
        protected virtual void CalculateButtonBounds()
        {
            int width = this.Width;

            int offSetY = OffSet + 1;

            if (ShowCloseButton)
            {
                closeBtnBounds.X = width - OffSet - 1 - BUTTON_WIDTH;
                closeBtnBounds.Y = offSetY;
                closeBtnBounds.Width = BUTTON_WIDTH;
                closeBtnBounds.Height = BUTTON_HEIGHT;

                offSetY = closeBtnBounds.Bottom + OffSet + 1;
            }
            else
            {
                closeBtnBounds = Rectangle.Empty;
            }

            if (ShowSettingsButton)
            {
                settingsBtnBounds.X = width - OffSet - 1 - BUTTON_WIDTH;
                settingsBtnBounds.Y = offSetY;
                settingsBtnBounds.Width = BUTTON_WIDTH;
                settingsBtnBounds.Height = BUTTON_HEIGHT;

                offSetY = settingsBtnBounds.Bottom + OffSet + 1;
            }
            else
            {
                settingsBtnBounds = Rectangle.Empty;
            }

            if (ShowHelpButton)
            {
                helpBtnBounds.X = width - OffSet - 1 - BUTTON_WIDTH;
                helpBtnBounds.Y = offSetY;
                helpBtnBounds.Width = BUTTON_WIDTH;
                helpBtnBounds.Height = BUTTON_HEIGHT;
            }
            else
            {
                helpBtnBounds = Rectangle.Empty;
            }
        }

        internal bool ButtonPressed
        {
            get 
            {
                // True while any of the three buttons is held down.
                return closeBtnPressed|helpBtnPressed|settingsBtnPressed; 
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        internal bool Dragging
        {
            get { return dragging; }
            set { dragging = value; }
        }

        public string Title
        {
            // An unset title takes the designer site's name, when the tile is sited.
            get
            {
                if (MainPart.Title == null && Site != null)
                {
                    MainPart.Title = Site.Name;
                }

                return MainPart.Title;
            }
            set
            {
                if (MainPart.Title != value)
                {
                    MainPart.Title = value;
                    Invalidate();
                }
            }
        }

        public string IconicText
        {
            get
            {
                // Falls back to Title when the text is null or empty.
                if (string.IsNullOrEmpty(this.iconicText))
                {
                    return this.Title;
                }
                return this.iconicText;
            }
            set
            {
                this.iconicText = value;
            }
        }

        Image icon = null;
        public Image Icon
        {
            get
            {
                // A null icon, including one assigned through the setter, is replaced by the
                // default resource on the next read.
                if (icon == null)
                {
                    icon = Properties.Resources.Tile;
                }
                return icon;
            }
            set { icon = value; }
        }

        public bool Selected
        {
            get
            {
                return selected;
            }
            set
            {
                if (selected != value)
                {
                    selected = value;
                    Invalidate();
                }
            }
        }
        #endregion
    }
}
