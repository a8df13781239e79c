/*
 * Shows a search box: a borderless TextBox child sits inside a drawn one-pixel border, with an
 * icon painted at the right edge whose image follows the Search or Searching state. While the
 * inner box is empty and unfocused, it holds EmptyText as a grey placeholder, and IsEmpty and Text
 * treat that placeholder as no text. Typing either restarts a 250 ms timer that then sets State,
 * or, when ApplyOnTextChange is false, waits for Return. Setting State raises SearchStateChanged,
 * and clicking the icon sets it too. Resizing recomputes where the box and the icon sit and the
 * control's height.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using SYSALIN.Controls.Grid.Images;
using System.Drawing.Drawing2D;

namespace SYSALIN.Controls.Grid.Filter
{
    [ToolboxBitmap(typeof(FilterTextBox), "SYSALIN.Controls.Grid.Filter.FilterTextBox.bmp")]
    public class FilterTextBox : Control
    {
        private System.ComponentModel.IContainer components = null;
        Rectangle buttonBounds = Rectangle.Empty;
        TextBox textBox;
        /// <summary>
        /// Selects which icon OnPaint draws. It starts as Search, so the search image shows before
        /// any text is entered.
        /// </summary>
        SearchState state = SearchState.Search;
        /// <summary>
        /// A Windows Forms timer, so its Tick runs on the UI thread and can touch the controls
        /// directly.
        /// </summary>
        Timer timer = new Timer();
        /// <summary>
        /// Set while code writes the placeholder or clears the box, so textBox_TextChanged ignores
        /// that change instead of treating it as typing.
        /// </summary>
        bool locked = false;
        string emptyText = "";
        Image imageSearch = Properties.Resources.SearchBox_Glass;
        Image imageSearching = Properties.Resources.SearchBox_Finished;
        Point offsetText = new Point(3, 4);
        Point offsetIcon = new Point(1, 1);
        Color emptyTextForeColor = Color.Gray;
        bool applyOnTextChange = true;
        Color borderColor = Color.FromArgb(165, 172, 181);
        /// <summary>
        /// Backing events for SearchGotFocus, SearchLostFocus and SearchStateChanged. They are
        /// raised with this control as sender, not the inner TextBox.
        /// </summary>
        private event EventHandler GotFocusInternal;
        private event EventHandler LostFocusInternal;
        private event EventHandler<SearchFilterEventArgs> SearchStateChangedInternal;
       
        public FilterTextBox()
        {
            InitializeComponent();
            SetStyle(ControlStyles.UserMouse | ControlStyles.AllPaintingInWmPaint| ControlStyles.OptimizedDoubleBuffer , true);
            this.BackColor = Color.White;
            
            // create the textfield
            textBox = new TextBox();
            textBox.Name = "txtFilter";
            textBox.Size = new Size(150, 25);
            textBox.Location = new Point(3, 4);
            textBox.BorderStyle = BorderStyle.None;
            
            // create timer
            timer.Tick += timer_Tick;
            // The quiet period after the last edit before the search state is applied, when
            // ApplyOnTextChange is true.
            timer.Interval = 250;
            timer.Enabled = false;
            
            // register GotFocus and LostFocus events for the textbo
            textBox.GotFocus += FilterTextBox_GotFocus;
            textBox.LostFocus += FilterTextBox_LostFocus;
            textBox.TextChanged +=textBox_TextChanged;
            textBox.KeyUp +=textBox_KeyUp;
            // Provisional icon area. UpdateLayout replaces its size and position on every resize.
            buttonBounds = new Rectangle(0, 1, 18, 18);
            
            this.Controls.Add(textBox);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
        }

        /// <summary>
        /// Gets or sets the text that should be displayed when the textbox is empty. 
        /// Only visible if the textbox is not focused.
        /// </summary>
        public string EmptyText
        {
            get { return emptyText; }
            set
            {
                if (emptyText != value)
                {
                    emptyText = value;
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// The placeholder is written once the handle exists, so an EmptyText set before then still
        /// shows on first display.
        /// </summary>
        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            UpdateText(EmptyText);
        }

        /// <summary>
        /// Gets or sets the foreccolor of the <see cref=" EmptyText">EmptyText</see>.
        /// </summary>
        public Color EmptyTextForeColor
        {
            get { return emptyTextForeColor; }
            set
            {
                if (emptyTextForeColor != value)
                {
                    emptyTextForeColor = value;
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Gets or sets the start location (offset) of the <see cref="Text"/> from the left/top border
        /// of the control.
        /// </summary>
        public Point OffsetText
        {
            get { return offsetText; }
            set
            {
                if (offsetText != value)
                {
                    offsetText = value;
                    UpdateLayout();
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Gets or sets the start location (offset) of the search icon and the end icon. 
        /// </summary>
        public Point OffsetIcon
        {
            get { return offsetIcon; }
            set
            {
                if (offsetIcon != value)
                {
                    offsetIcon = value;
                    UpdateLayout();
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Gets or sets the image displayed when the control is in search mode.
        /// </summary>
        public Image ImageSearch
        {
            get { return imageSearch; }
            set
            {
                if (imageSearch != value)
                {
                    imageSearch = value;
                    UpdateLayout();
                    Invalidate();
                }
            }
        }


        /// <summary>
        /// Gets or sets the image displayed when the control is in searching mode.
        /// </summary>
        public Image ImageSearching
        {
            get { return imageSearching; }
            set
            {
                if (imageSearching != value)
                {
                    imageSearching = value;
                    UpdateLayout();
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Empties the inner box without starting a search, because locked suppresses the
        /// TextChanged handling. It then shows the placeholder again if the box is not focused.
        /// </summary>
        public override void ResetText()
        {
            locked = true;
            textBox.Text = "";
            UpdateText(EmptyText);
        }

        /// <summary>
        /// Decides from textBox.Focused, not from its argument. An empty box becomes blank if
        /// focused and EmptyText if not, with locked held so the write is not taken as typing. The
        /// colour is refreshed either way.
        /// </summary>
        private void UpdateText(string text)
        {
            if (GetTextBox() != null)
            {
                if (IsEmpty)
                {
                    locked = true;
                    string newText = (textBox.Focused ? "" : EmptyText);
                    GetTextBox().Text = newText;
                    locked = false;
                }
                UpdateForeColor();
            }
        }

        /// <summary>
        /// Uses EmptyTextForeColor whenever IsEmpty, which includes the placeholder itself, and the
        /// control's ForeColor otherwise.
        /// </summary>
        private void UpdateForeColor()
        {
            if (IsEmpty)
                GetTextBox().ForeColor = EmptyTextForeColor;
            else
                GetTextBox().ForeColor = this.ForeColor;
        }

        /// <summary>
        /// Gets the <see cref="TextBox"/> used to search in this control.
        /// </summary>
        /// <returns></returns>
        public TextBox GetTextBox()
        {
            return textBox;
        }

        /// <summary>
        /// Fires once per pause: it disables itself, then sets State to Search for an empty box and
        /// Searching otherwise, raising SearchStateChanged.
        /// </summary>
        private void timer_Tick(object sender, EventArgs e)
        {
            timer.Enabled = false;
            if (IsEmpty)
                this.State = SearchState.Search;
            else
                this.State = SearchState.Searching;

        }

        private void textBox_TextChanged(object sender, EventArgs e)
        {
            if (!locked)
            {
                // In the Return-key mode, any edit drops back to Search without raising
                // SearchStateChanged. The event follows only when Return is pressed.
                if (ApplyOnTextChange)
                {
                    // Disabling then enabling restarts the 250 ms countdown, so typing three keys
                    // quickly yields a single tick after the last one.
                    timer.Enabled = false;
                    timer.Enabled = true;
                }
                else
                    SetStateInternal(SearchState.Search);
            }
            // Cleared on every TextChanged, so a lock covers at most one change event.
            locked = false;
        }

        /// <summary>
        /// The colour is refreshed on each key release, since typing over the placeholder changes
        /// IsEmpty.
        /// </summary>
        private void textBox_KeyUp(object sender, KeyEventArgs e)
        {
            UpdateForeColor();

            if (ApplyOnTextChange == false && e.KeyCode == Keys.Return)
            {
                State = IsEmpty ? SearchState.Search : SearchState.Searching;
                e.Handled = true;
            }
            
        }

        /// <summary>
        /// Set the behavior if the search state after change of textbox text.<br/>
        /// If set to true the changed event is fired 0.25 sec after last key is pressed.<br/>
        /// If set to false the changed event is only fired if the RETURN key is pressed.
        /// </summary>
        public bool ApplyOnTextChange
        {
            get { return applyOnTextChange; }
            set 
            {                 
                applyOnTextChange = value;
            }
        }

        public event EventHandler SearchGotFocus
        {
            add { GotFocusInternal += value; }
            remove { GotFocusInternal -= value; }
        }
        public event EventHandler SearchLostFocus
        {
            add { LostFocusInternal += value; }
            remove { LostFocusInternal -= value; }
        }
        public event EventHandler<SearchFilterEventArgs> SearchStateChanged
        {
            add { SearchStateChangedInternal += value; }
            remove { SearchStateChangedInternal -= value; }
        }

        /// <summary>
        /// Puts the placeholder back. SearchLostFocus is not raised while the pointer is over the
        /// icon.
        /// </summary>
        void FilterTextBox_LostFocus(object sender, EventArgs e)
        {
            UpdateText(EmptyText);
            if (LostFocusInternal != null)
            {
                if(!this.hoverButton)
                    LostFocusInternal(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Removes the placeholder, since the box is now focused, before raising SearchGotFocus.
        /// </summary>
        void FilterTextBox_GotFocus(object sender, EventArgs e)
        {
            UpdateText("");
            if (GotFocusInternal != null)
                GotFocusInternal(this, EventArgs.Empty);
        }

        /// <summary>
        /// Text equal to EmptyText counts as empty, so typing exactly the placeholder text is
        /// treated as no text.
        /// </summary>
        public bool IsEmpty
        {
            get { return string.IsNullOrEmpty(textBox.Text) || textBox.Text == this.EmptyText; }
        }

        public Color BorderColor
        {
            get { return borderColor; }
            set { borderColor = value; }
        }

        /// <summary>
        /// Raises SearchStateChanged on every set, even when the value is unchanged, then repaints
        /// the icon.
        /// </summary>
        public SearchState State
        {
            get {return state;}
            set 
            { 
                state = value; 
                if (SearchStateChangedInternal != null)
                {
                    SearchFilterEventArgs e = new SearchFilterEventArgs(State);
                    this.SearchStateChangedInternal(this, e);
                }
                Invalidate();
            }
        }

        /// <summary>
        /// Same as setting State, but without raising SearchStateChanged.
        /// </summary>
        internal void SetStateInternal(SearchState state)
        {
            this.state = state;
            Invalidate();
        }

        protected override void OnResize(EventArgs e)
        {
            UpdateLayout();
            base.OnResize(e);
            Invalidate();
        }

        /// <summary>
        /// Example: Width 200, OffsetText (3,4), OffsetIcon (1,1) and an 18x18 ImageSearch make the
        /// box 200-3-3-1-18 = 175 wide and place the icon at x 181, y 1. The icon size always comes
        /// from ImageSearch, even while ImageSearching is shown.
        /// </summary>
        private void UpdateLayout()
        {
            buttonBounds.Width = ImageSearch.Width;
            buttonBounds.Height = ImageSearch.Height;
            // Guards calls made before the constructor has created the inner box.
            if (textBox != null)
            {
                textBox.Width = Width - offsetText.X - 3 - OffsetIcon.X - buttonBounds.Width;
                textBox.Location = OffsetText;
                // Fits both the box and the icon with equal margins above and below. A 13-pixel
                // box gives max(4+13+4, 1+18+1) = 21.
                this.Height = Math.Max(OffsetText.Y + textBox.Height + OffsetText.Y, OffsetIcon.Y + buttonBounds.Height + offsetIcon.Y);
            }
            buttonBounds.X = Width - OffsetIcon.X - buttonBounds.Width;
            buttonBounds.Y = OffsetIcon.Y;

        }

        protected override void OnPaint(PaintEventArgs pe)
        {
            ControlPaint.DrawBorder(pe.Graphics, this.ClientRectangle, BorderColor, 1, ButtonBorderStyle.Solid,
               BorderColor, 1, ButtonBorderStyle.Solid,
               BorderColor, 1, ButtonBorderStyle.Solid,
               BorderColor, 1, ButtonBorderStyle.Solid);
            
            Graphics g = pe.Graphics;
            
            // Only the icon is drawn here; the inner TextBox paints its own text.
            if (State == SearchState.Search)
            {
                DrawSearchIcon(g, ImageSearch);
            }
            else if (State == SearchState.Searching)
            {
                DrawSearchIcon(g, ImageSearching);
            }
            
            base.OnPaint(pe);
        }

        private void DrawSearchIcon(Graphics g, Image image)
        {
            int x = buttonBounds.X;
            int y = OffsetIcon.Y;
            g.DrawImage(image, x, y);
        }

        /// <summary>
        /// True while the pointer is over the icon. It is read by OnMouseUp and by the lost-focus
        /// handler.
        /// </summary>
        bool hoverButton =false;
        protected override void OnMouseLeave(EventArgs e)
        {
            hoverButton = false;
            base.OnMouseLeave(e);
        }

        /// <summary>
        /// While a button is held, OnMouseMove leaves hoverButton unchanged; OnMouseUp recomputes
        /// it from the release point.
        /// </summary>
        private bool mousePressed = false;
        protected override void OnMouseDown(MouseEventArgs e)
        {
            mousePressed = true;
            base.OnMouseDown(e);
        }
       
        /// <summary>
        /// Acts as the icon click. In Search state it moves to Searching if there is text and
        /// otherwise stays at Search. In Searching state it calls UpdateText and returns to Search.
        /// Each branch sets State, so SearchStateChanged is raised.
        /// </summary>
        protected override void OnMouseUp(MouseEventArgs e)
        {
            mousePressed = false;
            SetButtonHover(e);
            if (hoverButton)
            {
                if (State == SearchState.Search)
                    State = IsEmpty ? SearchState.Search : SearchState.Searching;
                else
                {
                    this.UpdateText(EmptyText);
                    State = SearchState.Search;
                }
            }
            base.OnMouseUp(e);
        }

        
        /// <summary>
        /// Gets or sets the text to search
        /// </summary>
        public override string Text
        {
            get
            {
                // The placeholder is never returned as search text.
                return IsEmpty ? "" : textBox.Text;
            }
            set
            {
                // Writes straight to the inner box, so the change goes through textBox_TextChanged
                // and can start the timer as typing does.
                this.textBox.Text = value;
            }
        }
        protected override void OnMouseMove(MouseEventArgs e)
        {
            if (mousePressed == false)
                SetButtonHover(e);
            base.OnMouseMove(e);
        }

        private void SetButtonHover(MouseEventArgs e)
        {
            if (buttonBounds.Contains(e.Location))
            {
                hoverButton = true;
                this.Cursor = Cursors.Hand;
            }
            else
            {
                hoverButton = false;
                this.Cursor = Cursors.Default;
            }
        }


    }

}
