/*
 * Draws RepeaterItem objects in fixed-size cells, filling each column top to bottom and starting a
 * new column to the right when the next cell would pass the bottom, with a horizontal scroll bar
 * for overflow. Every paint first runs ComputeLayout to size the data area and decide whether the
 * bar shows, then fills the background, and each item stores its bounds and draws itself. HitTest
 * reads those stored bounds, so clicks only find items after a paint has placed them. Selection is
 * either replaced or toggled per item, and OnSelectionChanged raises SelectionChanged for callers.
 */
namespace SYSALIN.Controls.Grid.Repeater
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;
    using System.Windows.Forms.VisualStyles;

    public class ExRepeater : Control
    {
        public const int SCROLLBAR_SIZE = 0x12;
        private SYSALIN.Controls.Grid.ScrollBar.HScrollBarEx horizScrollBar;
        /// <summary>
        /// Pixels the content is shifted left; kept in step with the scroll bar and subtracted from
        /// the first column's x in PaintItems.
        /// </summary>
        private int horizontalOffset;
        private RepeaterItemCollection items;
        private int itemHeight = 60;
        private Padding itemPadding = new Padding(3);
        private int itemsWidth;
        private int itemWidth = 150;
        /// <summary>
        /// countRows and countVisibleColumns are recomputed by ComputeLayout from the client size;
        /// countColumns is recounted on each PaintItems pass and sets the scroll range.
        /// </summary>
        private int countRows;
        private int countVisibleColumns;
        private int countColumns;
        /// <summary>
        /// Alpha of the content background, 0 to 255, with 255 opaque; AlphaBackColor ignores
        /// values outside that range.
        /// </summary>
        private int alphaBackColor = 0xff;
        private Color backColor = SystemColors.Control;
        private Color itemBackColor = Color.FromArgb(13, 0x88, 0x45);
        private Color selectionBackColor = Color.FromArgb(0x10, 160, 90);
        private Color selectionForeColor = Color.White;
        private bool multiSelect = true;
        /// <summary>
        /// Client area, reduced by the scroll bar height when the bar is shown; used as the paint
        /// clip and as the height limit for each column.
        /// </summary>
        private Rectangle dataBounds = Rectangle.Empty;
        public event EventHandler<ItemEventArgs> SelectionChanged;

        /// <summary>
        /// AdjustScrollBars(false) runs before the bar is added, so it starts hidden and sized to
        /// the current client area; the items collection gets this control as its owner.
        /// </summary>
        public ExRepeater()
        {
            base.SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            base.SetStyle(ControlStyles.UserMouse, true);
            base.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            base.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            this.BackColor = Color.Transparent;
            base.ForeColor = Color.White;
            base.Font = new Font(SystemFonts.CaptionFont.FontFamily, 12f);
            this.horizScrollBar = new SYSALIN.Controls.Grid.ScrollBar.HScrollBarEx();
            this.AdjustScrollBars(false);
            this.horizScrollBar.Scroll += new ScrollEventHandler(this.horizScrollBar_Scroll);
            this.horizScrollBar.ValueChanged += new EventHandler(this.horizScrollBar_ValueChanged);
            base.Controls.Add(this.horizScrollBar);
            this.items = new RepeaterItemCollection(this);
            LicenseCheck.Check();
        }

        /// <summary>
        /// Takes the position from the event's NewValue; the ValueChanged handler below also covers
        /// changes made through Value, such as ComputeLayout resetting it to 0.
        /// </summary>
        private void horizScrollBar_Scroll(object sender, ScrollEventArgs e)
        {
            this.horizontalOffset = e.NewValue;
            this.Invalidate();
        }

        private void horizScrollBar_ValueChanged(object sender, EventArgs e)
        {
            this.horizontalOffset = this.horizScrollBar.Value;
            this.Invalidate();
        }

        private void InitializeComponent()
        {
            this.SuspendLayout();
            this.ResumeLayout(false);
        }

        public virtual void OnSelectionChanged(RepeaterItem item)
        {
            if (this.SelectionChanged != null)
            {
                this.SelectionChanged(this, new ItemEventArgs(item));
            }
        }

        /// <summary>
        /// Returns the first match in collection order; items never painted keep empty bounds and
        /// are skipped.
        /// </summary>
        public RepeaterItem HitTest(Point point)
        {
            foreach (RepeaterItem item in this.Items)
            {
                if (!item.Bounds.IsEmpty && item.Bounds.Contains(point))
                {
                    return item;
                }
            }
            return null;
        }

        public void Clear()
        {
            this.Items.Clear();
            this.Invalidate();
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
        }

        /// <summary>
        /// Only the left button selects; a click that hits no item changes nothing.
        /// </summary>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
            {
                RepeaterItem item = this.HitTest(new Point(e.X, e.Y));
                if (item != null)
                {
                    this.ApplySelection(item);
                }
            }
            base.OnMouseDown(e);
        }

        /// <summary>
        /// Single-select repaints the whole control because any item may lose its selection;
        /// multi-select only toggles and repaints the clicked item's rectangle.
        /// </summary>
        private void ApplySelection(RepeaterItem item)
        {
            if (!this.MultiSelect)
            {
                this.Items.InternalClearSelection();
                item.Selected = true;
                this.Invalidate();
                return;
            }
            item.ToggleSelection();
            this.Invalidate(item.Bounds);
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
        }

        protected override void OnResize(EventArgs e)
        {
            this.Invalidate();
            base.OnResize(e);
        }

        /// <summary>
        /// Layout is recomputed on every paint, so property setters only need Invalidate. The clip
        /// keeps items out of the scroll bar strip. An exception anywhere in these steps ends the
        /// paint without being rethrown.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            try
            {
                this.ComputeLayout();
                Graphics graphics = e.Graphics;
                graphics.SetClip(this.dataBounds);
                this.PaintBackground(graphics);
                this.PaintItems(graphics);
                base.OnPaint(e);
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Fills the client area with BackColorContent at alphaBackColor, so 128 gives a
        /// half-transparent background; the clip set in OnPaint limits it to dataBounds.
        /// </summary>
        protected virtual void PaintBackground(Graphics g)
        {
            using (SolidBrush brush = new SolidBrush(Color.FromArgb(this.alphaBackColor, this.backColor)))
            {
                g.FillRectangle(brush, base.ClientRectangle);
            }
        }

        internal void SetItemsWidth(int width)
        {
            this.itemsWidth = width;
        }

        /// <summary>
        /// With the default 150x60 items and 3-pixel item padding, each cell is 156 by 66. With a
        /// data height of 200 and no control padding, items go at y=3 and y=69; the third starts a
        /// new column 156 pixels to the right because 135+66 exceeds 200. The first item is always
        /// placed, even if it does not fit.
        /// </summary>
        private void PaintItems(Graphics graphics)
        {
            int x = base.Padding.Left - this.horizontalOffset;
            int y = base.Padding.Top + this.ItemPadding.Top;
            int fullItemWidth = this.GetFullItemWidth();
            int fullItemHeight = this.GetFullItemHeight();
            this.countColumns = 1;
            bool first = true;
            foreach (RepeaterItem item in this.Items)
            {
                if (!first && ((y + fullItemHeight) > (this.dataBounds.Height - base.Padding.Bottom)))
                {
                    y = this.ItemPadding.Top + base.Padding.Top;
                    x += fullItemWidth;
                    this.countColumns++;
                }
                Rectangle bounds = new Rectangle(x, y, this.ItemWidth, this.ItemHeight);
                item.SetBounds(bounds);
                item.OnPaint(graphics);
                y += fullItemHeight;
                first = false;
            }
            if (this.horizScrollBar.Visible)
            {
                // For example, 5 columns of 156 pixels with no control padding span 780; a
                // 500-pixel data width gives a maximum of 280.
                this.HorizontalScrollBar.Maximum = this.GetAllItemsWidth() - this.dataBounds.Width;
            }
        }

        /// <summary>
        /// Pins the bar one pixel above the bottom edge of the client area, across its full width.
        /// </summary>
        private void AdjustScrollBars(bool visible)
        {
            this.horizScrollBar.Left = 0;
            this.horizScrollBar.RightToLeft = RightToLeft.Inherit;
            this.horizScrollBar.Top = (base.ClientRectangle.Height - this.horizScrollBar.Height) - 1;
            this.horizScrollBar.Width = base.ClientRectangle.Width;
            this.horizScrollBar.Visible = visible;
        }

        /// <summary>
        /// Uses countColumns from the last PaintItems pass, so it trails changes until the next
        /// paint.
        /// </summary>
        private int GetAllItemsWidth() => 
            ((this.countColumns * this.GetFullItemWidth()) + base.Padding.Left) + base.Padding.Right;

        private int GetFullItemHeight() => 
            (this.ItemHeight + this.ItemPadding.Top) + this.ItemPadding.Bottom;

        private int GetFullItemWidth() => 
            (this.ItemWidth + this.ItemPadding.Left) + this.ItemPadding.Right;

        /// <summary>
        /// With a 500x200 client area and no control padding, it fits floor(200/66)=3 rows and
        /// floor(500/156)=3 columns, 9 cells. Ten items show the bar and shrink the data height by
        /// the bar's height. Nine or fewer hide it and reset the offset and bar value to 0, so the
        /// content returns to the left edge.
        /// </summary>
        internal void ComputeLayout()
        {
            bool showScrollBar = false;
            this.dataBounds = base.ClientRectangle;
            int fullItemHeight = this.GetFullItemHeight();
            int fullItemWidth = this.GetFullItemWidth();
            this.countRows = (int)Math.Floor(((double)((this.dataBounds.Height - base.Padding.Top) - base.Padding.Bottom)) / ((double)fullItemHeight));
            this.countVisibleColumns = (int)Math.Floor(((double)((this.dataBounds.Width - base.Padding.Left) - base.Padding.Right)) / ((double)fullItemWidth));
            if (this.items.Count > (this.countRows * this.countVisibleColumns))
            {
                showScrollBar = true;
                this.dataBounds.Height -= this.horizScrollBar.Height;
                this.countVisibleColumns = (int)Math.Floor(((double)((this.dataBounds.Width - base.Padding.Left) - base.Padding.Right)) / ((double)fullItemWidth));
            }
            else
            {
                showScrollBar = false;
                this.horizontalOffset = 0;
                this.horizScrollBar.Value = 0;
            }
            this.AdjustScrollBars(showScrollBar);
        }

        public int ItemWidth
        {
            get => 
                this.itemWidth;
            set
            {
                if (this.itemWidth != value)
                {
                    this.itemWidth = value;
                    this.Invalidate();
                }
            }
        }

        public int ItemHeight
        {
            get => 
                this.itemHeight;
            set
            {
                if (this.itemHeight != value)
                {
                    this.itemHeight = value;
                    this.Invalidate();
                }
            }
        }

        public Padding ItemPadding
        {
            get => 
                this.itemPadding;
            set
            {
                if (this.itemPadding != value)
                {
                    this.itemPadding = value;
                    this.Invalidate();
                }
            }
        }

        public int AlphaBackColor
        {
            get => 
                this.alphaBackColor;
            set
            {
                // Values equal to the current one or outside 0 to 255 are ignored without error.
                if ((this.alphaBackColor != value) && ((value >= 0) && (value <= 0xff)))
                {
                    this.alphaBackColor = value;
                    this.Invalidate();
                }
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public RepeaterItemCollection Items
        {
            // Created lazily, so after the setter assigns null the next read makes a new empty
            // collection.
            get
            {
                if (this.items == null)
                {
                    this.items = new RepeaterItemCollection(this);
                }
                return this.items;
            }
            set => 
                this.items = value;
        }

        public Color BackColorContent
        {
            get => 
                this.backColor;
            set
            {
                this.backColor = value;
                this.Invalidate();
            }
        }

        /// <summary>
        /// Hidden from the designer; the setter always stores Transparent whatever value is passed,
        /// and the visible content color comes from BackColorContent.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public override Color BackColor
        {
            get => 
                base.BackColor;
            set => 
                base.BackColor = Color.Transparent;
        }

        [Category("Appearance")]
        public Color ItemBackColor
        {
            get => 
                this.itemBackColor;
            set
            {
                if (this.itemBackColor != value)
                {
                    this.itemBackColor = value;
                    this.Invalidate();
                }
            }
        }

        [Category("Appearance")]
        public Color SelectionBackColor
        {
            get => 
                this.selectionBackColor;
            set
            {
                if (this.selectionBackColor != value)
                {
                    this.selectionBackColor = value;
                    this.Invalidate();
                }
            }
        }

        [Category("Appearance")]
        public Color SelectionForeColor
        {
            get => 
                this.selectionForeColor;
            set
            {
                if (this.selectionForeColor != value)
                {
                    this.selectionForeColor = value;
                    this.Invalidate();
                }
            }
        }

        [Category("Behavior")]
        public bool MultiSelect
        {
            get => 
                this.multiSelect;
            // Changing the mode neither clears existing selections nor repaints.
            set
            {
                if (this.multiSelect != value)
                {
                    this.multiSelect = value;
                }
            }
        }

        /// <summary>
        /// Builds a new list on each read, in collection order, so later selection changes do not
        /// alter a list already returned.
        /// </summary>
        public IEnumerable<RepeaterItem> SelectedItems
        {
            get
            {
                List<RepeaterItem> list = new List<RepeaterItem>();
                foreach (RepeaterItem item in this.Items)
                {
                    if (item.Selected)
                    {
                        list.Add(item);
                    }
                }
                return list;
            }
        }

        public SYSALIN.Controls.Grid.ScrollBar.HScrollBarEx HorizontalScrollBar
        {
            get => 
                this.horizScrollBar;
            set => 
                this.horizScrollBar = value;
        }
    }
}
